' Edits one task or appointment in a dialog, and can also create a batch of new tasks from a
' single template entry. Assigning the Task property loads the task's fields into the controls,
' and UpdateTask later copies the control values back into the same object. SaveAppointment
' validates the input, can email the assignee, and closes with OK; FormClosed then pushes the task
' into the folder views and the meetings schedule. Every edit handler sets a shared _changed flag,
' and the Closing handler reads it to decide whether to ask about saving. Assignee notifications
' are built from configurable templates through ProcessEmailField, carry an ICS attachment, and
' are queued as background work on the main form.
Imports Janus.Windows.GridEX
Imports System.Text
Imports System.Windows.Forms
Imports System.ComponentModel
Imports WellaBex.BusinessLayer
Imports System.Text.RegularExpressions
Imports WellaBex.CommonData
Imports System.Web
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.Windows.Desktop.ObjectFactories
Imports System.IO

Partial Public Class TaskAppointmentsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by every edit handler. It is cleared once the form is shown and again after a successful
    ''' save. AppointmentForm_Closing only asks "save changes" while this is true.
    ''' </summary>
    Dim _changed As Boolean = False
    ''' <summary>
    ''' Set only through the two-argument constructor. It selects InsertNew rather than Update when
    ''' views are refreshed on close. It also makes Delete simply close the form, and lets a
    ''' cancelled new form close without a prompt.
    ''' </summary>
    Dim _isNew As Boolean = False

    ''' <summary>
    ''' The task being edited. It is assigned once through the Task property and written back by
    ''' UpdateTask.
    ''' </summary>
    Dim mTask As Task = Nothing

    Public mSchedule As DevExpress.XtraScheduler.SchedulerControl
    Private _editMode As DataFormMode
    ''' <summary>
    ''' The label's designer text, captured before any task is loaded. Each Task assignment formats
    ''' from this original pattern rather than from already filled-in text.
    ''' </summary>
    Private _appCreatedFormat As String

    ''' <summary>
    ''' Whether each category combo has any items. This is decided once in the constructor and
    ''' controls both visibility and whether UpdateTask writes the category values.
    ''' </summary>
    Dim showCat1, showCat2 As Boolean
    ''' <summary>
    ''' Read when the form closes with OK: attachments are refetched before the views are updated.
    ''' </summary>
    Dim attachmentChanged As Boolean
    ''' <summary>
    ''' Nothing means the user may toggle the calendar checkbox. A value locks the checkbox and
    ''' forces it to that value.
    ''' </summary>
    Dim _fixCalendar As System.Nullable(Of Boolean)

    ''' <summary>
    ''' Weak reference to the MeetingRequestProvider created in OnLoad. OnFormClosed disposes the
    ''' provider if it is still alive.
    ''' </summary>
    Private _rp As WeakReference

    ''' <summary>
    ''' Shared by all instances of the form. OnLoad fills it through GCF.GetService; it decides
    ''' whether Send Invites is shown, and that command launches it.
    ''' </summary>
    Private Shared meetingPlugin As WellaBex.Windows.Desktop.ObjectFactories.Plugins.CreateOutlookMeetingPlugin

    ''' <summary>
    ''' Registers itself, on construction, as the context IMeetingRequestProvider, so the meeting
    ''' plugin can ask this form for the current meeting request. Disposing it undoes that
    ''' registration.
    ''' </summary>
    Public Class MeetingRequestProvider
        Implements WellaBex.Windows.Desktop.ObjectFactories.Plugins.IMeetingRequestProvider, IDisposable

        ''' <summary>
        ''' Set through an object initializer in OnLoad.
        ''' </summary>
        Friend _taskForm As TaskAppointmentsForm

        Public Function GetActiveMeetingRequest() As WellaBex.Integration.Outlook.OutlookSync.DataContracts.MeetingRequest Implements WellaBex.Windows.Desktop.ObjectFactories.Plugins.IMeetingRequestProvider.GetActiveMeetingRequest
            ' UpdateTask first validates the controls and copies them into the task, so the
            ' request reflects edits not yet saved. If validation fails, Nothing is returned.
            If _taskForm.UpdateTask Then Return _taskForm.mTask.CreateMeetingRequest
            Return Nothing
        End Function

#Region " IDisposable Support "
        ' This code added by Visual Basic to correctly implement the disposable pattern.

        Private stackContextParameter As IDisposable
        Private disposedValue As Boolean

        ''' <summary>
        ''' The IDisposable returned by the registration is kept, so that Dispose can remove this
        ''' provider from the context.
        ''' </summary>
        Public Sub New()
            stackContextParameter = Global.WellaBex.GCF.ServiceMap.SetContextParameter(Of  _
                WellaBex.Windows.Desktop.ObjectFactories.Plugins. _
                IMeetingRequestProvider)(Me)
        End Sub

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' The flag makes repeated Dispose calls harmless: the context registration is released
            ' at most once.
            If Not Me.disposedValue Then
                If disposing Then
                    stackContextParameter.Dispose()
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Shows the form over an unsaved template task. On OK, it builds one new task per id in
    ''' ContactIds, then one per id in sourceID, copying the template's edited fields into each.
    ''' When the checkbox is ticked, it emails the assignee for every child. It returns the new
    ''' tasks, or Nothing when there are no ids or the dialog is not accepted.
    ''' </summary>
    Public Shared Function CreateNewTasks(ByVal parentForm As Form, ByVal modeMeeting As Boolean, ByVal ContactIds() As Guid, Optional ByVal sourceID() As Guid = Nothing, Optional ByVal sourceType As ObjectTypeID = Nothing, Optional ByVal defContactInfo As IContactInfo = Nothing) As Task()

        Dim totalLen As Integer

        ' For example, two contact ids and one source id give totalLen 3. That produces the group
        ' dialog and three new tasks.
        If ContactIds IsNot Nothing Then totalLen += ContactIds.Length
        If sourceID IsNot Nothing Then totalLen += sourceID.Length

        If totalLen <= 0 Then
            Return Nothing
        End If

        ' AddNew mode with isNew True, so an OK close refreshes views as an insert. Using disposes
        ' the form once the dialog is done.
        Using myForm As New TaskAppointmentsForm(DataFormMode.AddNew, True)
            If modeMeeting Then
                myForm.Text = "New Meeting"
                ' Meetings force the calendar checkbox on and lock it through FixCalendar.
                myForm.FixCalendar = True
            Else
                myForm.Text = "New Activity"
            End If

            ' With exactly one contact id and no contact info supplied, the contact is looked up
            ' so the combo can show it as a label. Guid.Empty is skipped.
            If defContactInfo Is Nothing AndAlso totalLen = 1 AndAlso contactIds IsNot Nothing Then
                Dim contactID = contactIds.First
                If contactID <> Guid.Empty Then defContactInfo = Contact.GetContactIfExists(contactIds.FirstOrDefault)
            End If

            myForm.SetContactRequired((totalLen = 0) AndAlso (defContactInfo Is Nothing))

            Dim tempTask = Task.NewTask

            ' A single id shows that contact, either as a label or as the selection. With several
            ' ids the combo is disabled, so each child takes its own id in the loop below.
            If totalLen = 1 Then
                myForm.Text = "New Activity"
                If defContactInfo IsNot Nothing Then
                    myForm.cmbContacts.ShowLabelOnly(defContactInfo)
                ElseIf contactIds IsNot Nothing AndAlso contactIds.Length > 0 Then
                    myForm.cmbContacts.SelectedId = contactIds(0)
                End If
            Else
                myForm.Text = "Group New Activity"
                myForm.cmbContacts.Enabled = False
            End If

            ' The Task setter fills the controls from the template. Saving with OK writes the
            ' edited values back into tempTask through UpdateTask, and the loop below copies from
            ' it.
            myForm.Task = tempTask
            ' Turned off so that saving the template does not send an email. Mail is sent per
            ' child further down instead.
            myForm.SendAssigneeEmailAuto = False
            If myForm.ShowDialog(parentForm) = System.Windows.Forms.DialogResult.OK Then
                Dim lst As New List(Of Task)
                ' Walks ContactIds and then sourceID as one sequence, skipping arrays that are
                ' Nothing. The reference test (Is) tells which array the current id came from.
                For Each childArray In New Guid()() {contactIds, sourceID}
                    If childArray Is Nothing Then Continue For
                    For Each cContact In childArray
                        Dim child = Task.NewTask
                        lst.Add(child)
                        ' When the combo is disabled or read-only, a non-empty id from ContactIds
                        ' becomes the contact, while an id from sourceID leaves the contact empty.
                        ' Otherwise the child takes the combo's selection.
                        If (Not myForm.cmbContacts.Enabled Or myForm.cmbContacts.ReadOnly) AndAlso (cContact <> Guid.Empty) Then
                            If (childArray Is contactIds) Then
                                child.ContactId = cContact
                            Else
                                child.ContactId = Guid.Empty
                            End If
                        Else
                            child.ContactId = myForm.cmbContacts.SelectedId
                        End If

                        ' Source ids are stored as the child's source with sourceType. A lead
                        ' source also sets LeadID.
                        If (childArray Is sourceID) Then
                            child.SetSource(cContact, sourceType)
                            If sourceType = ObjectTypeID.LeadID Then
                                child.LeadID = cContact
                            End If
                        End If

                        child.ActivityTypeIdGuid = tempTask.ActivityTypeIdGuid
                        child.AssignedToId = tempTask.AssignedToId
                        child.Name = tempTask.Name
                        child.Priority = tempTask.Priority
                        child.CategoryId = tempTask.CategoryId
                        child.Location = tempTask.Location
                        child.StartDate = tempTask.StartDate
                        child.EndDate = tempTask.EndDate
                        child.Status = tempTask.Status
                        child.CompleteDate = tempTask.CompleteDate
                        child.AllDayEvent = tempTask.AllDayEvent
                        child.IsCalendar = tempTask.IsCalendar
                        child.RemEnabled = tempTask.RemEnabled
                        child.RemInterval = tempTask.RemInterval
                        child.Recurrence = tempTask.Recurrence
                        child.CategoryID1 = tempTask.CategoryID1
                        child.CategoryID2 = tempTask.CategoryID2
                        child.CaseID = tempTask.CaseID
                        child.AssociatedEmails = tempTask.AssociatedEmails
                        ' Attachments are copied from the template only when the template returns
                        ' a list.
                        Dim att = tempTask.GetAttachments
                        If att IsNot Nothing Then att.CopyTo(child)

                        child.Notes = tempTask.Notes

                        ' Sends only when the Send Email checkbox is ticked.
                        myForm.SendAssigneeEmail(child)

                    Next
                Next

                ' Tabs are refreshed once, after all children are built.
                WellaBexApp.MainForm.UpdateTabs()
                Return lst.ToArray
            End If
        End Using
        ' Reached whenever the dialog result is not OK.
        Return Nothing
    End Function

    ''' <summary>
    ''' Category combos are shown only when they have items, and the Delete command is hidden
    ''' without delete permission. The window size is restored from settings and saved back in
    ''' DataForm_FormClosing.
    ''' </summary>
    Public Sub New(ByVal editmode As DataFormMode)
        InitializeComponent()
        ' Must run before the Task setter overwrites the label text.
        _appCreatedFormat = lblAppCreated.Text

        _editMode = editmode
        ' Sending email is offered only for new items. AllowEdit applies the same rule.
        If editmode = DataFormMode.AddNew Then
            chkSendEmail.Enabled = True
        Else
            chkSendEmail.Enabled = False
        End If
        EnableInvite()

        Size = My.Settings.TaskFormSize

        cmbTimeZone.ObjectTypeID = ObjectTypeID.TimeZoneID
        cmbCategoryID1.ObjectTypeID = ObjectTypeID.ActivityCat1
        cmbCategoryID2.ObjectTypeID = ObjectTypeID.ActivityCat2

        showCat1 = cmbCategoryID1.GetItems.Any
        showCat2 = cmbCategoryID2.GetItems.Any

        cmbCategoryID1.Visible = showCat1
        cmbCategoryID2.Visible = showCat2
        lblCategory1.Visible = showCat1
        lblCategory2.Visible = showCat2

        lblCategory1.Text = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ActivityCategory1)
        lblCategory2.Text = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ActivityCategory2)

        If Not WellaBexApp.HasAccessToModule(WellaBexApp.RootFolder.ActivitiesFolder.ObjectTypeID, AccessPermissionLevels.Delete) Then
            cmdDelete.Visible = Janus.Windows.UI.InheritableBoolean.False
        End If
    End Sub

    ''' <summary>
    ''' Overload used by CreateNewTasks to mark the item as new.
    ''' </summary>
    Public Sub New(ByVal editmode As DataFormMode, ByVal isNew As Boolean)
        Me.New(editmode)
        _isNew = isNew
    End Sub

    ''' <summary>
    ''' OK refreshes views as an insert or an update. No is the result DeleteAppointment sets, so
    ''' the task is removed from views and from the schedule. Any other result changes nothing.
    ''' </summary>
    Private Sub TaskAppointmentsForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If DialogResult = System.Windows.Forms.DialogResult.OK Then
            Dim updMode = ObjectUpdateMode.Update
            If _isNew Then updMode = ObjectUpdateMode.InsertNew

            If attachmentChanged Then
                Task.RefetchAttachments()
            End If

            WellaBexApp.RootFolder.UpdateViewsCascade(Task, updMode)
            WellaBexApp.MeetingsScheduleView.RefreshAppointment(Task)

        ElseIf DialogResult = System.Windows.Forms.DialogResult.No Then
            'Appointment was marked delete
            WellaBexApp.RootFolder.UpdateViewsCascade(Task, ObjectUpdateMode.Delete)
            WellaBexApp.MeetingsScheduleView.AfterDelete(Task.TaskId)
        End If

    End Sub

    ''' <summary>
    ''' Loading the task raises the change handlers, which set _changed. Resetting it after the form
    ''' is shown means only user edits count.
    ''' </summary>
    Private Sub TaskAppointmentsForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        _changed = False
    End Sub

    Property FixCalendar As Boolean?
        Get
            Return _fixCalendar
        End Get
        Set(ByVal value As Boolean?)
            _fixCalendar = value
            ' A fixed value disables the checkbox. Nothing re-enables it, but leaves its current
            ' check state alone.
            chkCalendar.Enabled = Not value.HasValue
            If value.HasValue Then
                chkCalendar.Checked = value.Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Toggles every edit control. When false, SaveAppointment returns False and the Closing
    ''' handler exits without asking.
    ''' </summary>
    <DefaultValue(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property AllowEdit() As Boolean
        Get
            Return _allowEdit
        End Get
        Set(ByVal Value As Boolean)
            _allowEdit = Value

            UiCommandBar1.Visible = _allowEdit
            AttachmentsDataTabPageControl1.SetAllowEnabled(Value)

            txtDescription.ReadOnly = Not Value

            calendarEnd.Enabled = Value
            calendarStart.Enabled = Value
            cmbTimeZone.ReadOnly = Not Value
            chkAllDayEvent.Enabled = Value
            chkCalendar.Enabled = Value
            chkReminder.Enabled = Value
            ' The Send Email checkbox stays disabled for existing items even when editing is
            ' allowed.
            chkSendEmail.Enabled = Value AndAlso (_editMode = DataFormMode.AddNew)
            EnableInvite()
            chkTimeZone.Enabled = Value
            TableLayoutPanelGrid.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Both invite controls are enabled here in every case. It is called after each change that
    ''' affects the email options.
    ''' </summary>
    Private Sub EnableInvite()
        Dim b As Boolean = True

        lnkInvite.Enabled = b
        txtInvite.Enabled = b
    End Sub

    Private _allowEdit As Boolean = True
    Private _contactRequired As Boolean

    ''' <summary>
    ''' ValidateObject reads this to decide whether a contact selection is required.
    ''' </summary>
    Public Sub SetContactRequired(ByVal [required] As Boolean)
        _contactRequired = [required]

    End Sub

    ''' <summary>
    ''' The setter accepts a non-null task once. Assigning the same task again reloads the controls,
    ''' assigning a different task throws InvalidOperationException, and Nothing throws
    ''' ArgumentNullException.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Property Task() As Task
        Get
            Return mTask
        End Get
        Set(ByVal Value As Task)

            If (Value IsNot Nothing) AndAlso (mTask IsNot Nothing) AndAlso (Value IsNot mTask) Then
                Throw New InvalidOperationException       'can't happen
            End If

            If Value Is Nothing Then
                Throw New ArgumentNullException
            End If

            mTask = Value

            ' A task linked to a lead shows that lead's contact data as a label only, unless the
            ' combo is read-only.
            If (Value.LeadID <> Guid.Empty) AndAlso Not cmbContacts.ReadOnly Then
                cmbContacts.ShowLabelOnly(Value.GetContactData(ContactDataMode.Normal))
            End If

            ' An existing task linked to a contact the current user does not own for reading
            ' becomes read-only through AllowEdit.
            If (Not Value.IsNew) AndAlso (Value.ContactId <> Guid.Empty) AndAlso Not Settings.DetectIsOwner(Value, DataManagement.OwnershipMode.Read) Then
                AllowEdit = False 'not already owned - forbid this
            End If

            AttachmentsDataTabPageControl1.DataSource = Value.GetAttachments()

            txtSubject.Text = mTask.Name
            cmbActivityType.SelectedActivityTypeIndex = mTask.ActivityTypeIdGuid
            cmbCategories.Value = mTask.CategoryId
            cmbContacts.SelectedId = mTask.ContactId
            cmbPriority.Value = mTask.Priority
            txtLocation.Text = mTask.Location
            txtDescription.Text = mTask.Notes
            chkCalendar.Checked = mTask.IsCalendar
            cmbAssignedTo.SelectedUserId = mTask.AssignedToId

            txtInvite.Text = mTask.AssociatedEmailsFormatted

            ' A task already completed cannot be completed again.
            If mTask.Status = "Completed" Then
                cmdCompleted.Enabled = Janus.Windows.UI.InheritableBoolean.False
            Else
                cmdCompleted.Enabled = Janus.Windows.UI.InheritableBoolean.True
            End If

            Dim dx As Date
            dx = Task.StartDate

            calendarStart.Value = dx
            calendarEnd.Value = Task.EndDate()

            ' The warning depends on calendarStart, which was just set.
            SetWarningText()

            chkAllDayEvent.Checked = Task.AllDayEvent
            chkReminder.Checked = Task.RemEnabled

            ' Must run after mTask is assigned, so the task's interval can be selected.
            PopulateReminderCombo()

            If (mTask IsNot Nothing) Then
                ' The checkbox is ticked only when the task has a time zone. Its CheckedChanged
                ' handler may then pick the local zone if the combo is empty.
                chkTimeZone.Checked = (mTask.TimeZoneID <> Guid.Empty)
                cmbTimeZone.SelectedId = mTask.TimeZoneID

                cmbCategoryID1.SelectedId = mTask.CategoryID1
                cmbCategoryID2.SelectedId = mTask.CategoryID2

                mTask.LoadTrackingObject()
            Else
                chkTimeZone.Checked = False
            End If

            ' The designer text, kept at construction, holds the {0:d} and {1} placeholders.
            lblAppCreated.Text = String.Format(_appCreatedFormat, Value.CreationLocal, Value.CreatedByUser)
            lblAppCreated.Visible = True

        End Set

    End Property

    ''' <summary>
    ''' Fills eight fixed intervals and selects the one equal to the task's RemInterval. With no
    ''' task, or no match, it falls back to index 3 (15 minutes). For example, a stored 20 minutes
    ''' matches nothing, so 15 minutes is shown, and saving would store 15 minutes.
    ''' </summary>
    Private Sub PopulateReminderCombo()
        cboReminder.Items.Clear()
        cboReminder.DisplayMember = "Text"
        cboReminder.Items.Add("0 minutes", New TimeSpan(0, 0, 0))
        cboReminder.Items.Add("5 minutes", New TimeSpan(0, 5, 0))
        cboReminder.Items.Add("10 minutes", New TimeSpan(0, 10, 0))
        cboReminder.Items.Add("15 minutes", New TimeSpan(0, 15, 0))
        cboReminder.Items.Add("30 minutes", New TimeSpan(0, 30, 0))
        cboReminder.Items.Add("1 hour", New TimeSpan(1, 0, 0))
        cboReminder.Items.Add("2 hours", New TimeSpan(2, 0, 0))
        cboReminder.Items.Add("4 hours", New TimeSpan(4, 0, 0))

        If Not Task Is Nothing Then
            Dim it As Janus.Windows.EditControls.UIComboBoxItem
            Dim ts As TimeSpan

            For Each it In cboReminder.Items
                ts = CType(it.Value, TimeSpan)
                If ts.Equals(Task.RemInterval) Then
                    cboReminder.SelectedItem = it
                    Exit Sub
                End If
            Next
        End If

        cboReminder.SelectedIndex = 3
    End Sub

    Private Sub SetWarningText()

        Dim warningText As String = String.Empty

        ' The range is shrunk by one second at each end, but only the start is compared with now.
        ' For example, start 9:00 and now 9:05 gives range.Start 9:00:01, which is earlier than
        ' now, so the warning shows.
        Dim range = New Janus.Windows.Schedule.DateRange(calendarStart.Value.AddSeconds(1), calendarEnd.Value.AddSeconds(-1))

        If range.Start < Date.Now Then
            warningText += "  This appointment occurs in the past."
        End If

        If warningText.Length = 0 Then
            pnlInfo.Visible = False
        Else
            pnlInfo.Visible = True
            lblInfo.Text = warningText
        End If

    End Sub

    ''' <summary>
    ''' Title becomes "Subject - Activity", or "Untitled - Activity" when the subject is empty.
    ''' </summary>
    Private Sub SetFormText()
        If txtSubject.Text.Length > 0 Then
            Text = txtSubject.Text & " - "
        Else
            Text = "Untitled - "
        End If
        Text += "Activity"
    End Sub

    ''' <summary>
    ''' Returns False, leaving the task untouched, when there is no task or the controls fail
    ''' validation. Otherwise it copies every control into mTask and returns True. It is called by
    ''' SaveAppointment and by the meeting request provider.
    ''' </summary>
    Private Function UpdateTask() As Boolean
        If mTask Is Nothing Then Return False

        If Not ValidateObject() Then
            Return False
        End If

        Dim dtStart As DateTime
        Dim dtEnd As DateTime

        dtStart = calendarStart.Value
        dtEnd = calendarEnd.Value

        If dtEnd < dtStart Then
            dtEnd = dtStart.AddMinutes(30)
        End If

        mTask.StartDate = dtStart
        mTask.EndDate = dtEnd

        ' The time zone is written only while its checkbox is usable. Otherwise the stored value
        ' is kept.
        If chkTimeZone.Enabled AndAlso chkTimeZone.Visible Then
            If chkTimeZone.Checked Then
                mTask.TimeZoneID = cmbTimeZone.SelectedId
            Else
                mTask.TimeZoneID = Guid.Empty
            End If
        End If

        ' Hidden category combos never overwrite the stored category values.
        If showCat1 Then mTask.CategoryID1 = cmbCategoryID1.SelectedId
        If showCat2 Then mTask.CategoryID2 = cmbCategoryID2.SelectedId

        mTask.CategoryId = CInt(cmbCategories.Value)

        ' A disabled combo, as in group mode, leaves ContactId alone, so children keep the ids set
        ' by CreateNewTasks.
        If cmbContacts.Enabled Then mTask.ContactId = cmbContacts.SelectedId

        mTask.Priority = CStr(cmbPriority.Value)
        mTask.Location = txtLocation.Text
        mTask.Notes = txtDescription.Text
        mTask.Name = txtSubject.Text
        mTask.ActivityTypeIdGuid = cmbActivityType.SelectedActivityTypeIndex
        mTask.AssignedToId = cmbAssignedTo.SelectedUserId
        mTask.IsCalendar = chkCalendar.Checked
        mTask.AllDayEvent = chkAllDayEvent.Checked
        mTask.RemEnabled = chkReminder.Checked
        ' PopulateReminderCombo always leaves an item selected, and this cast relies on that.
        mTask.RemInterval = CType(cboReminder.SelectedItem.Value, TimeSpan)

        ' The trimmed invite text is compared case-insensitively with the formatted list. Only a
        ' real change reparses it. If setting it did not mark the task dirty, SetUpdated is called
        ' so the change is still saved.
        If Not mTask.AssociatedEmailsFormatted.Equals(txtInvite.Text.Trim, StringComparison.OrdinalIgnoreCase) Then
            mTask.AssociatedEmailsInnerSet(txtInvite.Text)
            If Not mTask.IsDirty Then
                mTask.SetUpdated(Nothing)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Refuses when editing is off or validation fails. Otherwise it updates the task, may email
    ''' the assignee, and clears _changed so the closing prompt does not ask again. With close True
    ''' it sets OK, which FormClosed uses to refresh the views.
    ''' </summary>
    Private Function SaveAppointment(ByVal close As Boolean) As Boolean

        If Not _allowEdit Then Return False

        If Not UpdateTask() Then Return False

        If SendAssigneeEmailAuto Then SendAssigneeEmail(mTask)

        _changed = False

        If close Then
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Public so that CreateNewTasks can send for each child. It does nothing when the checkbox is
    ''' unchecked.
    ''' </summary>
    Public Sub SendAssigneeEmail(ByVal task As Task)

        If chkSendEmail.Checked Then
            SendAssigneeEmailInternal(task)
        End If

    End Sub

    ''' <summary>
    ''' Background job data: RunInner sends the email contact together with the meeting request,
    ''' which may be Nothing.
    ''' </summary>
    Public Class NotifyAssigneeTask
        Inherits MainForm.InteractiveProcessData

        ''' <summary>
        ''' Replaced with a fresh instance in SendAssigneeEmailInternal.
        ''' </summary>
        Public emailContact As New Integration.Outlook.OutlookSync.DataContracts.EmailContact
        Public MeetingRequest As Integration.Outlook.OutlookSync.DataContracts.MeetingRequest

        Protected Overrides Function GetArgument() As Object
            Return emailContact
        End Function

        Protected Overrides Function RunInner(ByVal obj As Object) As Object
            SmtpMailInfo.Send(emailContact, MeetingRequest)
            Return Nothing
        End Function

    End Class

    ''' <summary>
    ''' Collects the assignee's address plus each non-blank associated email, trimmed, in a HashSet,
    ''' so exact-case duplicates are dropped. It builds the subject and both bodies from templates
    ''' and attaches an ICS file. A meeting request is added when the assignee has an address, and
    ''' the send is then queued. With no recipients nothing happens.
    ''' </summary>
    Private Shared Sub SendAssigneeEmailInternal(ByVal task As Task)

        Dim strCcEmail As String
        Dim recipients As New HashSet(Of String)

        Dim assigneeEmail As String = ""
        If Task.AssignedToUser IsNot Nothing Then
            If Not String.IsNullOrEmpty(Task.AssignedToUser.Email) Then
                assigneeEmail = Task.AssignedToUser.Email
                recipients.Add(assigneeEmail)
            End If
        End If

        If Task.AssociatedEmails IsNot Nothing Then
            For Each strCcEmail In task.AssociatedEmails
                If Not String.IsNullOrWhiteSpace(strCcEmail) Then
                    recipients.Add(strCcEmail.Trim)
                End If
            Next
        End If

        If recipients.Count > 0 Then

            Dim notifyAss As New NotifyAssigneeTask
            notifyAss.emailContact = New DataContracts.EmailContact

            ' Sorted case-insensitively and joined with commas. For example, {"b@x", "A@x"} gives
            ' "A@x,b@x".
            notifyAss.emailContact.Email = String.Join(",", recipients.OrderBy(Function(x) x.ToUpperInvariant))
            ' An empty stored template falls back to the default one. Values are HTML-encoded only
            ' for the HTML body.
            notifyAss.emailContact.Subject = ProcessEmailField(task, My.Settings.SendAssigneeEmailSubjectTemplate, My.Settings.SendAssigneeEmailSubjectTemplateDefault, False)
            notifyAss.emailContact.HtmlBody = ProcessEmailField(task, My.Settings.SendAssigneeEmailHtmlTemplate, My.Settings.SendAssigneeEmailHtmlTemplateDefault, True)
            Dim plainBodyStr As String
            ' The plain body comes from the text template. When that is empty, it is derived below
            ' from the HTML template, or from its default.
            plainBodyStr = My.Settings.SendAssigneeEmailTextTemplate
            If String.IsNullOrEmpty(plainBodyStr) Then
                Dim htmlBodyStr As String
                htmlBodyStr = My.Settings.SendAssigneeEmailHtmlTemplate
                If String.IsNullOrEmpty(htmlBodyStr) Then
                    htmlBodyStr = My.Settings.SendAssigneeEmailHtmlTemplateDefault
                End If
                ' p and br tags become line breaks, every other tag is stripped, and entities are
                ' decoded. For example, "<p>Hi&amp;bye</p>" becomes a newline, "Hi&bye", and a
                ' newline.
                plainBodyStr = Regex.Replace(htmlBodyStr, "(<p(\s+.*?)?>|<br\s*/?>|</p>)", Environment.NewLine, RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                plainBodyStr = Regex.Replace(plainBodyStr, "<.*?>", "", RegexOptions.Singleline)
                plainBodyStr = HttpUtility.HtmlDecode(plainBodyStr)
            End If
            ' The empty default keeps an empty template empty. Trim drops line breaks left at the
            ' ends by converted paragraph tags.
            notifyAss.emailContact.PlainBody = ProcessEmailField(task, plainBodyStr, "", False).Trim

            ' The writer is disposed, and so flushed, before ToArray runs, so the ICS bytes are
            ' complete. MemoryStream.ToArray still works after the stream is closed.
            Using ms As New MemoryStream
                Using sw As New StreamWriter(ms)
                    OutlookRemoteManager.WriteToIcs(task, sw)
                End Using
                notifyAss.emailContact.Attachments = New DataContracts.FileData() _
                    {New DataContracts.FileData() With {.FileName = "task.ics", .FileBytes = ms.ToArray}}
            End Using

            ' A meeting request is built only when the assignee has an address. The assignee is
            ' the required attendee, and every other recipient is optional.
            If Not String.IsNullOrEmpty(assigneeEmail) Then
                notifyAss.MeetingRequest = task.CreateMeetingRequest
                notifyAss.MeetingRequest.HtmlBody = notifyAss.emailContact.HtmlBody
                notifyAss.MeetingRequest.PlainBody = notifyAss.emailContact.PlainBody
                notifyAss.MeetingRequest.RequiredAttendees = New DataContracts.EmailRecipientInfo() {New DataContracts.EmailRecipientInfo With {.Email = assigneeEmail, .Name = task.AssignedToUser.FullName}}
                Dim l = New List(Of String)(recipients)
                l.Remove(assigneeEmail)
                If l.Count > 0 Then
                    notifyAss.MeetingRequest.OptionalAttendees = (From it In l Select New DataContracts.EmailRecipientInfo With {.Email = it}).ToArray
                End If
                notifyAss.MeetingRequest.Attachments = notifyAss.emailContact.Attachments
            End If

            ' Status text shown for the background job. It names the assignee when there is one,
            ' otherwise the joined recipient list.
            If task.AssignedToUser IsNot Nothing Then
                notifyAss.TextCore = String.Format("Sending notification email to {0} ({1})", Task.AssignedToUser.FullName, Task.AssignedToUser.Email)
            Else
                notifyAss.TextCore = String.Format("Sending notification email to {0}", notifyAss.emailContact.Email)
            End If
            ' Sending runs in the background, and the form does not wait for it.
            WellaBexApp.MainForm.StartBackgroundTask(notifyAss)
        End If

    End Sub

    ''' <summary>
    ''' A new item only closes, since nothing is stored yet. An existing one needs delete permission
    ''' and a Yes answer; it is then authorized, deleted, and removed from the views.
    ''' </summary>
    Private Sub DeleteAppointment()
        Dim question As String

        If _isNew Then
            Me.Close()
            Exit Sub
        End If

        WellaBexApp.RootFolder.ActivitiesFolder.ClearCacheCascade()

        If Not WellaBexApp.HasAccessToModule(WellaBexApp.RootFolder.ActivitiesFolder.ObjectTypeID, AccessPermissionLevels.Delete) Then
            Exit Sub
        End If

        question = WellaBexApp.DeleteQuestion

        If WellaBexApp.Show(Me.ParentForm, question, WellaBexApp.MessageCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

            ConnectionManager.AuthorizeDelete(mTask.TaskId, question)

            mTask.DeleteObject()

            WellaBexApp.RootFolder.UpdateViewsCascade(mTask, ObjectUpdateMode.Delete)

            ' No tells the Closing handler to skip the save prompt and tells FormClosed to remove
            ' the task from the schedule.
            DialogResult = System.Windows.Forms.DialogResult.No
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' The status is set on the task before saving. If the save fails, the method returns and the
    ''' form stays open.
    ''' </summary>
    Private Sub CompleteAppointment()

        If Not ValidateObject() Then
            Exit Sub
        End If

        If mTask Is Nothing Then
            Exit Sub
        End If

        mTask.Status = "Completed"
        cmdCompleted.Enabled = Janus.Windows.UI.InheritableBoolean.False

        If Not SaveAppointment(False) Then
            Exit Sub
        End If

        ' SaveAppointment was called with False, so the dialog result and close happen here.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    ''' <summary>
    ''' All three rules are always checked. Each one sets or clears its own error icon, so every
    ''' failing control is marked at once.
    ''' </summary>
    Private Function ValidateObject() As Boolean
        ' Validate the object
        Dim retValue As Boolean = True

        If _contactRequired AndAlso cmbContacts.SelectedId.Equals(Guid.Empty) Then
            errorProvider1.SetError(cmbContacts, "Contact is required.")
            retValue = False
        Else
            errorProvider1.SetError(cmbContacts, "")
        End If

        ' An activity type is required only when the combo is enabled, visible, and has choices.
        If cmbActivityType.SelectedActivityTypeIndex = Guid.Empty AndAlso cmbActivityType.Enabled AndAlso cmbActivityType.Visible AndAlso (cmbActivityType.Items.Count > 0) Then
            errorProvider1.SetError(cmbActivityType, "Activity type is required")
            retValue = False
        Else
            errorProvider1.SetError(cmbActivityType, "")
        End If

        If calendarStart.Value > calendarEnd.Value Then
            errorProvider1.SetError(calendarEnd, "End date cannot be before start date.")
            retValue = False
        Else
            errorProvider1.SetError(calendarEnd, "")
        End If

        Return retValue
    End Function

    ''' <summary>
    ''' Toggles the time pickers. When the span is exactly one day, start moves to midnight and end
    ''' to 23:59 of the same day: 10:00 Mon to 10:00 Tue becomes 00:00 Mon to 23:59 Mon. End is set
    ''' last, so it replaces whatever start's change handlers wrote to it.
    ''' </summary>
    Private Sub chkAllDayEvent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllDayEvent.CheckedChanged
        Dim tspd As System.TimeSpan

        calendarEnd.TimeControl.Enabled = Not chkAllDayEvent.Checked
        calendarStart.TimeControl.Enabled = Not chkAllDayEvent.Checked

        tspd = calendarEnd.Value.Subtract(calendarStart.Value)       'compute timespan
        If tspd = TimeSpan.FromDays(1) Then
            tspd = tspd.Subtract(TimeSpan.FromMinutes(1))            '1 less minute
            calendarStart.Value = calendarStart.Value.Date
            calendarEnd.Value = calendarStart.Value.Add(tspd)
        End If

        SetFormText()
        _changed = True
    End Sub

    Private Sub chkReminder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReminder.CheckedChanged
        cboReminder.Enabled = chkReminder.Checked
        _changed = True
    End Sub

    ''' <summary>
    ''' Handles both the subject and the invite text.
    ''' </summary>
    Private Sub txtSubject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSubject.TextChanged, txtInvite.TextChanged
        SetFormText()
        _changed = True


    End Sub

    Private Sub chkCalendar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCalendar.CheckedChanged
        _changed = True

        ' The reminder group is shown only for calendar items.
        gbReminder.Visible = chkCalendar.Checked
    End Sub

    Private Sub calendarStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles calendarEnd.ValueChanged, calendarStart.ValueChanged
        _changed = True
    End Sub

    ''' <summary>
    ''' Moving the start date carries the end to that date, keeping the end's time of day. For
    ''' example, an end at 11:00 on the 3rd, with start moved to the 5th, becomes 11:00 on the 5th.
    ''' </summary>
    Private Sub calendarStart_DateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles calendarStart.DateChanged
        calendarEnd.Value = calendarStart.Value.Date.Add(calendarEnd.Value.TimeOfDay)
    End Sub

    ''' <summary>
    ''' Changing the start time sets the end to the start time plus the default meeting duration, on
    ''' the end's date. A sum past midnight rolls the end into the next day.
    ''' </summary>
    Private Sub calendarStart_TimeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles calendarStart.TimeChanged
        calendarEnd.Value = calendarEnd.Value.Date.Add(calendarStart.Value.TimeOfDay.Add(Meetings.DEFAULT_MEETING_DURATION))
    End Sub

    Private Sub cmbActivityType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbActivityType.SelectedIndexChanged, cmbContacts.SelectedIdChanged, cmbAssignedTo.SelectedIndexChanged, cboReminder.SelectedIndexChanged
        _changed = True
    End Sub

    Private Sub txtLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLocation.TextChanged, txtDescription.TextChanged
        _changed = True
    End Sub

    Private Sub cmbCategories_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCategories.ValueChanged, cmbPriority.ValueChanged
        _changed = True
    End Sub

    ''' <summary>
    ''' Runs each template against a blank child task. If the output equals the input, no
    ''' placeholder was replaced, so a non-empty subject or body without placeholders is rejected
    ''' and focus moves to that field.
    ''' </summary>
    Private Shared Function VerifyEmailAssigneeDataForm(ByVal form As EmailAssigneeDataForm) As Boolean
        Dim s As String

        Dim t = Task.NewChildTask
        s = form.Subject
        If Not String.IsNullOrEmpty(s) Then
            Dim p = ProcessEmailField(t, s, "", False)
            If p = s Then
                WellaBexApp.Show(form, "Please remove subject line, or use one or more fields (like _SUBJECT_)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                form.txtSubject.Focus()
                Return False
            End If
        End If

        s = form.MessageBodyText
        If Not String.IsNullOrEmpty(s) Then
            Dim p = ProcessEmailField(t, s, "", False)
            If p = s Then
                WellaBexApp.Show(form, "Please use one or more fields (like _SUBJECT_) in body, or leave it blank to use default template", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                form.HtmlEditor1.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Routes each command key to its action. Any exception is shown through ShowEx instead of
    ''' escaping the handler.
    ''' </summary>
    Private Sub cmAppointmentForm_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles cmAppointmentForm.CommandClick
        Dim cmd As String

        Try
            cmd = e.Command.Key
            Select Case cmd
                Case "cmdDelete"
                    DeleteAppointment()
                Case "cmdRecurrence"
                    WellaBexApp.Show("Recurring appointments are not supported in this version yet", MessageBoxIcon.Exclamation)
                Case "cmdSave"
                    SaveAppointment(True)
                Case cmdCompleted.Key
                    CompleteAppointment()
                ' A blank body clears both stored body templates, so the defaults apply. The
                ' subject is saved as entered, and settings are written only on OK.
                Case cmdEditEmailTemplate.Key
                    Using dataForm As New EmailAssigneeDataForm
                        dataForm.SetDefault(My.Settings.SendAssigneeEmailSubjectTemplateDefault, My.Settings.SendAssigneeEmailHtmlTemplateDefault)
                        dataForm.Subject = My.Settings.SendAssigneeEmailSubjectTemplate
                        dataForm.MessageBody = My.Settings.SendAssigneeEmailHtmlTemplate
                        dataForm.Verification = AddressOf VerifyEmailAssigneeDataForm
                        If dataForm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            My.Settings.SendAssigneeEmailSubjectTemplate = dataForm.Subject
                            If String.IsNullOrWhiteSpace(dataForm.MessageBodyText) Then
                                My.Settings.SendAssigneeEmailHtmlTemplate = ""
                                My.Settings.SendAssigneeEmailTextTemplate = ""
                            Else
                                My.Settings.SendAssigneeEmailHtmlTemplate = dataForm.MessageBody
                                My.Settings.SendAssigneeEmailTextTemplate = dataForm.MessageBodyText
                            End If
                            My.Settings.Save()
                        End If
                    End Using
                Case cmdCancel.Key
                    Close()
                Case cmdSendInvites.Key
                    ' The command is visible only when the plugin was found and reported itself
                    ' available.
                    meetingPlugin.LaunchPlugin()
            End Select
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The single version hides assignee and email features, and new items default the assignee to
    ''' the current user. The meeting request provider is created and registered here, so the plugin
    ''' can reach this form.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Dim temp As New Janus.Windows.UI.Dock.UIPanelManager
        temp.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
        lblInfo.BackColor = temp.GetDefaultColor(Janus.Windows.UI.Dock.PanelColors.CaptionLinear)
        lblInfo.ForeColor = Color.White

        MyBase.OnLoad(e)
        WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)

        If WellaBexApp.IsSingleVersion Then
            chkSendEmail.Visible = False
            lblAssignedTo.Visible = False
            cmbAssignedTo.Visible = False
            lnkInvite.Visible = False
            txtInvite.Visible = False
        ElseIf _isNew Then
            cmbAssignedTo.SelectedUserId = ConnectionManager.UserId
        End If

        splitAttachments.Panel2Collapsed = Not ObjectAttachments.Supported

        ' The provider is held only through a WeakReference. On close it is disposed if it is
        ' still alive.
        _rp = New WeakReference(New MeetingRequestProvider() With {._taskForm = Me})

        GCF.GetService(meetingPlugin)
        If meetingPlugin IsNot Nothing AndAlso meetingPlugin.IsAvailable Then
            cmdSendInvites.Visible = Janus.Windows.UI.InheritableBoolean.True
        Else
            cmdSendInvites.Visible = Janus.Windows.UI.InheritableBoolean.False
        End If

    End Sub

    ''' <summary>
    ''' Disposing the provider removes its context registration. This is skipped if the provider was
    ''' already collected.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(ByVal e As System.Windows.Forms.FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        If _rp IsNot Nothing Then
            Dim dp = TryCast(_rp.Target, IDisposable)
            If dp IsNot Nothing Then dp.Dispose()
            _rp = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The prompt is skipped when editing is off, when deleting, when nothing changed, or when a
    ''' new item is cancelled. Yes saves without closing, since closing is already under way. A
    ''' failed save or a Cancel answer keeps the form open, and No closes it without saving.
    ''' </summary>
    Private Sub AppointmentForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim answer As DialogResult

        If Not _allowEdit Then Exit Sub                'ignore any key if not editing
        If DialogResult = System.Windows.Forms.DialogResult.No Then Exit Sub

        If Not _changed Then Exit Sub                  'no changes - nothing to ask

        If _isNew And DialogResult = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

        answer = WellaBexApp.Show(Me, "Do you want to save changes", WellaBexApp.MessageCaption, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)

        If answer = System.Windows.Forms.DialogResult.Yes Then
            If Not SaveAppointment(False) Then e.Cancel = True
        ElseIf answer = System.Windows.Forms.DialogResult.Cancel Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The size is saved only when it differs from the stored one.
    ''' </summary>
    Private Sub DataForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If My.Settings.TaskFormSize <> Size Then
            My.Settings.TaskFormSize = Size
            My.Settings.Save()
        End If
    End Sub

    Private Sub UiCommandBar1_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles UiCommandBar1.CommandClick

    End Sub

    ''' <summary>
    ''' The template edit command is shown only while email will be sent.
    ''' </summary>
    Private Sub chkSendEmail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSendEmail.CheckedChanged
        If chkSendEmail.Checked Then
            cmdEditEmailTemplate1.Visible = Janus.Windows.UI.InheritableBoolean.True
        Else
            cmdEditEmailTemplate1.Visible = Janus.Windows.UI.InheritableBoolean.False
        End If

        EnableInvite()
    End Sub

    ''' <summary>
    ''' True by default, so SaveAppointment emails on save. CreateNewTasks turns it off and sends
    ''' for each child itself.
    ''' </summary>
    <Bindable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public SendAssigneeEmailAuto As Boolean = True

    ''' <summary>
    ''' An empty template uses the default. Every occurrence of each placeholder is replaced by the
    ''' task's value, HTML-encoded when htmlEncode is set, and a null value becomes empty.
    ''' _DURATION_ is inserted without encoding.
    ''' </summary>
    Private Shared Function ProcessEmailField(ByVal task As Task, ByVal template As String, ByVal defaultTemplate As String, ByVal htmlEncode As Boolean) As String
        Dim s As String

        If String.IsNullOrEmpty(template) Then
            s = defaultTemplate
        Else
            s = template
        End If

        If s.Contains("_ACCOUNTNAME_") Then
            s = s.Replace("_ACCOUNTNAME_", ConditionalEncode(task.AccountName, htmlEncode))
        End If

        If s.Contains("_CONTACTNAME_") Then
            s = s.Replace("_CONTACTNAME_", ConditionalEncode(task.Contact, htmlEncode))
        End If

        If s.Contains("_ACTIVITYTYPE_") Then
            s = s.Replace("_ACTIVITYTYPE_", ConditionalEncode(task.ActivityTypeName, htmlEncode))
        End If

        If s.Contains("_SUBJECT_") Then
            s = s.Replace("_SUBJECT_", ConditionalEncode(task.Name, htmlEncode))
        End If

        If s.Contains("_PRIORITY_") Then
            s = s.Replace("_PRIORITY_", ConditionalEncode(task.Priority, htmlEncode))
        End If

        If s.Contains("_NOTES_") Then
            s = s.Replace("_NOTES_", ConditionalEncode(task.Notes, htmlEncode))
        End If

        If s.Contains("_PHONE_") Then
            s = s.Replace("_PHONE_", ConditionalEncode(task.Phone, htmlEncode))
        End If

        If s.Contains("_EMAIL_") Then
            s = s.Replace("_EMAIL_", ConditionalEncode(task.Email, htmlEncode))
        End If

        If s.Contains("_LOCATION_") Then
            s = s.Replace("_LOCATION_", ConditionalEncode(task.Location, htmlEncode))
        End If

        If s.Contains("_START_") Then
            ' "f" is the full date with short time, in the current culture.
            s = s.Replace("_START_", ConditionalEncode(task.StartDate.ToString("f"), htmlEncode))
        End If

        If s.Contains("_END_") Then
            s = s.Replace("_END_", ConditionalEncode(task.EndDate.ToString("f"), htmlEncode))
        End If

        ' For all-day events, rounded days, at least "1 day": 47 hours is 1.958 days, which rounds
        ' to "2 days". Otherwise hours and minutes are shown: 1h30 gives "01h 30 min", and 26h05
        ' gives "26h 05 min".
        If s.Contains("_DURATION_") Then
            Dim tspd = task.EndDate.Subtract(task.StartDate)
            Dim durationStr As String
            If task.AllDayEvent Then
                Dim totalDays = Math.Round(tspd.TotalDays)
                If totalDays <= 1 Then
                    durationStr = "1 day"
                Else
                    durationStr = String.Format("{0} days", totalDays)
                End If
            Else
                durationStr = String.Format("{0:00}h {1:00} min", Math.Floor(tspd.TotalHours), tspd.Minutes)
            End If
            s = s.Replace("_DURATION_", durationStr)
        End If

        Return s
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string. Otherwise the text is returned, HTML-encoded on request.
    ''' </summary>
    Private Shared Function ConditionalEncode(ByVal s As String, ByVal htmlEncode As Boolean) As String
        If s Is Nothing Then Return ""
        If htmlEncode Then
            Return HttpUtility.HtmlEncode(s)
        End If
        Return s
    End Function

    Private Sub pnlReminder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles groupFooter.Click

    End Sub

    ''' <summary>
    ''' Enables the combo to match the checkbox. If no zone is selected, whether checking or
    ''' unchecking, it selects the item whose stored zone id equals the local system zone's id.
    ''' Items that fail to read are skipped silently.
    ''' </summary>
    Private Sub chkTimeZone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTimeZone.CheckedChanged
        Dim tz As XmlTimeZoneInfo, tz1 As String
        cmbTimeZone.Enabled = chkTimeZone.Checked

        If cmbTimeZone.SelectedId = Guid.Empty Then
            tz1 = TimeZoneInfo.Local.Id
            For Each o As IHasId In cmbTimeZone.GetItems
                tz = New XmlTimeZoneInfo
                Try
                    CType(o, NamedObject).ReadData(tz)
                    If tz.ID = tz1 Then
                        cmbTimeZone.SelectedId = o.Id
                        Exit Sub
                    End If
                Catch
                End Try
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds a text summary of only the non-empty fields and puts it on the clipboard. Contact
    ''' details come from the cache, then from the task's lead, and finally from the combo text for
    ''' the name alone. Start and end dates are always included, and the description comes last.
    ''' </summary>
    Private Sub lnkCopyText_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCopyText.LinkClicked
        Dim sb As New System.Text.StringBuilder()
        If Not String.IsNullOrEmpty(cmbActivityType.Text) Then
            sb.Append("Activity type: ")
            sb.AppendLine(cmbActivityType.Text)
        End If
        If Not String.IsNullOrEmpty(txtSubject.Text) Then
            sb.Append("Subject: ")
            sb.AppendLine(txtSubject.Text)
        End If
        Dim contactId = cmbContacts.SelectedId
        Dim contactInfo As ContactInfo
        If contactId <> Guid.Empty Then
            contactInfo = GlobalCache.Instance.GetContactInfo(contactId)
            ' A cache entry with a different id is treated as not found.
            If contactInfo.ContactId <> contactId Then contactInfo = Nothing
        Else
            contactInfo = Nothing
        End If
        Dim account = ""
        Dim contact = ""

        Dim phone As String = ""
        Dim email As String = ""
        If contactInfo IsNot Nothing Then
            account = contactInfo.AccountName
            contact = contactInfo.ContactFullName
            phone = contactInfo.Phone
            email = contactInfo.Email
        End If

        If contactInfo Is Nothing AndAlso (Task IsNot Nothing AndAlso Task.LeadID <> Guid.Empty) Then
            Dim lead = GlobalCache.Instance.FetchLead(Task)
            If lead IsNot Nothing Then
                account = lead.CompanyName
                contact = lead.FullName
                phone = lead.Phone
                email = lead.Email
            End If
        End If


        If String.IsNullOrEmpty(contact) AndAlso Not String.IsNullOrEmpty(cmbContacts.Text) Then
            contact = cmbContacts.Text
        End If

        If Not String.IsNullOrEmpty(account) Then
            sb.Append("Account: ")
            sb.AppendLine(account)
        End If
        If Not String.IsNullOrEmpty(contact) Then
            sb.Append("Contact: ")
            sb.AppendLine(contact)
        End If
        If Not String.IsNullOrEmpty(phone) Then
            sb.Append("Contact Phone: ")
            sb.AppendLine(phone)
        End If
        If Not String.IsNullOrEmpty(email) Then
            sb.Append("Contact Email: ")
            sb.AppendLine(email)
        End If
        If Not String.IsNullOrEmpty(txtLocation.Text) Then
            sb.Append("Location: ")
            sb.AppendLine(txtLocation.Text)
        End If
        If Not String.IsNullOrEmpty(cmbCategories.Text) Then
            sb.Append("Category: ")
            sb.AppendLine(cmbCategories.Text)
        End If
        If Not String.IsNullOrEmpty(cmbPriority.Text) Then
            sb.Append("Priority: ")
            sb.AppendLine(cmbPriority.Text)
        End If
        ' Assignee is left out in the single version, where its controls are hidden.
        If Not WellaBexApp.IsSingleVersion AndAlso Not String.IsNullOrEmpty(cmbAssignedTo.Text) Then
            sb.Append("Assigned to: ")
            sb.AppendLine(cmbAssignedTo.Text)
        End If

        sb.Append("Start date: ")
        sb.AppendLine(calendarStart.Value.ToString("g"))
        sb.Append("End date: ")
        sb.AppendLine(calendarEnd.Value.ToString("g"))

        If chkTimeZone.Checked AndAlso Not String.IsNullOrEmpty(cmbTimeZone.Text) Then
            sb.Append("Time zone: ")
            sb.AppendLine(cmbTimeZone.Text)
        End If

        If chkAllDayEvent.Checked Then
            sb.AppendLine("All day event")
        End If

        sb.AppendLine(txtDescription.Text)

        Clipboard.SetText(sb.ToString)

        ToolTip.Show("Text copied to clipboard", lnkCopyText, 5000)
    End Sub

    Private Sub txtLocation_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLocation.VisibleChanged

    End Sub

    ''' <summary>
    ''' Merges the current invite text with the selected emails, dropping blanks and exact
    ''' duplicates, and rejoins them with ", ". For example, "a@x, ,b@x" plus the selection {b@x,
    ''' c@x} gives "a@x, b@x, c@x".
    ''' </summary>
    Private Sub lnkInvite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkInvite.LinkClicked

        Using myForm As New SelectEmailsDialog
            If myForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Dim l As New List(Of String)

                Dim trimmed As String

                For Each email As String In txtInvite.Text.Split(","c)
                    trimmed = email.Trim
                    If Not String.IsNullOrWhiteSpace(trimmed) AndAlso (Not l.Contains(trimmed)) Then l.Add(trimmed)
                Next

                For Each email In myForm.GetSelectedEmails()
                    If Not l.Contains(email) Then l.Add(email)
                Next

                txtInvite.Text = String.Join(", ", l)
            End If
        End Using

    End Sub

End Class
