' Edits an action plan by binding a contact picker, a plan-type picker, a start date and a grid of
' tasks to the data source's matching members. The grid's data source is the plan's task
' collection, so building, adding and removing activities all change that list directly. The
' constructor attaches the button, picker and grid handlers, and OnFormClosed detaches the same
' set. Tasks are created either in bulk from the selected plan type's activities or one at a time
' through a task dialog.
Imports WellaBex.BusinessLayer

Imports Janus.Windows.GridEX

Public Class ActionPlansDataForm
    Inherits DataForm

    ''' <summary>
    ''' Handlers are attached after InitializeComponent because the child controls exist only from
    ''' then on. Any handler added here also needs a matching RemoveHandler in OnFormClosed.
    ''' </summary>
    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)
        Me.InitializeComponent()

        AddHandler Me.ActionPlanDataControl1.btnBuildPlan.Click, AddressOf BuildPlan_Click
        AddHandler Me.ActionPlanDataControl1.btnAddActivity.Click, AddressOf AddActivity_Click
        AddHandler Me.ActionPlanDataControl1.btnRemoveActivity.Click, AddressOf RemoveActivity_Click
        AddHandler Me.ActionPlanDataControl1.cmbActionPlan.SelectedActionPlanTypeIdChanged, AddressOf ActionPlanType_Changed
        AddHandler Me.ActionPlanDataControl1.dgvActivities.DoubleClick, AddressOf GridEX_DoubleClick
    End Sub

    Protected Overrides ReadOnly Property CloseBottomPane As Boolean?
        Get
            Return True
        End Get
    End Property

    Protected Overrides Sub OnFormClosed(ByVal e As System.Windows.Forms.FormClosedEventArgs)
        MyBase.OnFormClosed(e)

        RemoveHandler Me.ActionPlanDataControl1.btnBuildPlan.Click, AddressOf BuildPlan_Click
        RemoveHandler Me.ActionPlanDataControl1.btnAddActivity.Click, AddressOf AddActivity_Click
        RemoveHandler Me.ActionPlanDataControl1.btnRemoveActivity.Click, AddressOf RemoveActivity_Click
        RemoveHandler Me.ActionPlanDataControl1.cmbActionPlan.SelectedActionPlanTypeIdChanged, AddressOf ActionPlanType_Changed
        RemoveHandler Me.ActionPlanDataControl1.dgvActivities.DoubleClick, AddressOf GridEX_DoubleClick
    End Sub

    ''' <summary>
    ''' The grid's DataSource is bound to ActionPlanTasks, which is why the handlers below can cast
    ''' it to IList and add or clear tasks in place.
    ''' </summary>
    Protected Overrides Sub OnDataSourceChangedInner()

        Me.AddBinding(Me.ActionPlanDataControl1.cmbContact, "SelectedId", "ContactId")
        Me.AddBinding(Me.ActionPlanDataControl1.cmbActionPlan, "SelectedActionPlanTypeId", "ActionPlanTypeId")
        Me.AddBinding(Me.ActionPlanDataControl1.calendarStart, "Value", "StartDate")

        Me.AddBinding(Me.ActionPlanDataControl1.dgvActivities, "DataSource", "ActionPlanTasks")
    End Sub

    ''' <summary>
    ''' Editability is switched on the whole data control at once, not per field.
    ''' </summary>
    Protected Overrides Sub UpdateEditable(ByVal isEditable As Boolean)
        Me.ActionPlanDataControl1.Enabled = isEditable
    End Sub

    ''' <summary>
    ''' Both fields are checked even after the first one fails, so every missing value gets its
    ''' error icon in one pass. Setting an empty message clears an error left over from an earlier
    ''' failed check.
    ''' </summary>
    Public Overrides Function ValidateData() As Boolean
        Dim valid As Boolean = True

        If Me.ActionPlanDataControl1.cmbContact.SelectedId.Equals(Guid.Empty) Then
            Me.errorProvider.SetError(Me.ActionPlanDataControl1.cmbContact, "Contact is required.")
            valid = False
        Else
            Me.errorProvider.SetError(Me.ActionPlanDataControl1.cmbContact, "")
        End If

        If String.IsNullOrEmpty(Me.ActionPlanDataControl1.cmbActionPlan.Text) Then
            Me.errorProvider.SetError(Me.ActionPlanDataControl1.cmbActionPlan, "Plan name is required.")
            valid = False
        Else
            Me.errorProvider.SetError(Me.ActionPlanDataControl1.cmbActionPlan, "")
        End If

        Return valid
    End Function

#Region "Private - Event Handlers"

    ''' <summary>
    ''' Rebuilding replaces the whole task list with one new task per activity of the selected plan
    ''' type.
    ''' </summary>
    Private Sub BuildPlan_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.ValidateData Then Return

        Dim planType As ActionPlanType = Me.ActionPlanDataControl1.cmbActionPlan.SelectedObject
        Dim activityList As IList = Me.ActionPlanDataControl1.dgvActivities.DataSource
        Dim startDate As DateTime = Me.ActionPlanDataControl1.calendarStart.Value

        ' Only a start time of exactly midnight is moved to 06:00. Any other time of day is kept
        ' as picked.
        If startDate.TimeOfDay.TotalMilliseconds = 0 Then
            startDate = startDate.AddHours(6)
        End If

        ' Clearing first also discards tasks that were added by hand or edited since the last
        ' build.
        activityList.Clear()
        For Each activity As ActionPlanTypeActivity In planType.ActionPlanTypeActivities
            Dim newTask As Task = Task.NewChildTask()
            newTask.Name = activity.Regarding
            newTask.Notes = ""
            newTask.Priority = "Medium"
            newTask.Status = "In Process"
            newTask.CompletedDate = New Date(1900, 1, 1)
            newTask.AssignedToId = activity.AssignedToId
            newTask.ContactId = Me.ActionPlanDataControl1.cmbContact.SelectedId
            newTask.ActivityTypeId = activity.ActivityTypeId
            ' Both offsets count from the same adjusted start. For example, a start of 06:00 with
            ' StartAfterDays 2 and DueAfterDays 5 gives a task starting two days later and due
            ' five days later, both at 06:00.
            newTask.StartDate = startDate.AddDays(activity.StartAfterDays)
            newTask.EndDate = startDate.AddDays(activity.DueAfterDays)

            activityList.Add(newTask)
        Next

        ' The grid is refreshed so that it shows the list changes made above.
        Me.ActionPlanDataControl1.dgvActivities.Refresh()
    End Sub


    ''' <summary>
    ''' The new task is added to the grid's list only when the dialog returns OK. On cancel it is
    ''' dropped.
    ''' </summary>
    Private Sub AddActivity_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim accepted As Boolean = False
        Dim newTask As Task = Task.NewChildTask()
        newTask.ContactId = Me.ActionPlanDataControl1.cmbContact.SelectedId

        Using taskForm As New TaskAppointmentsForm(DataFormMode.AddNew, True)
            taskForm.Text = "New Activity"
            taskForm.Task = newTask
            ' The dialog demands a contact only when a contact was already chosen on this form.
            taskForm.SetContactRequired(newTask.ContactId <> Guid.Empty)

            accepted = (taskForm.ShowDialog(Me.ParentForm) = System.Windows.Forms.DialogResult.OK)
        End Using

        If accepted Then
            DirectCast(Me.ActionPlanDataControl1.dgvActivities.DataSource, System.Collections.IList).Add(newTask)
        End If
    End Sub

    Private Sub RemoveActivity_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Removing the row deletes the task, which the data layer refuses unless it is authorized first.
        Dim row As GridEXRow = Me.ActionPlanDataControl1.dgvActivities.CurrentRow
        ' Authorization is requested only when the current row holds a Task. Delete runs whether
        ' or not it was requested.
        If row IsNot Nothing AndAlso TypeOf row.DataRow Is Task Then ConnectionManager.AuthorizeDelete(CType(row.DataRow, Task).TaskId, CStr(Nothing))
        Me.ActionPlanDataControl1.dgvActivities.Delete()
    End Sub

    Private Sub ActionPlanType_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any change of plan type, including picking the same type again, re-enables building.
        Me.ActionPlanDataControl1.btnBuildPlan.Enabled = True
    End Sub

    Private Sub GridEX_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only double-clicks on a cell, record header or row open the editor. Clicks on other grid
        ' areas are ignored.
        Dim area As GridArea = Me.ActionPlanDataControl1.dgvActivities.HitTest()

        Select Case area
            Case GridArea.Cell, GridArea.RecordHeader, GridArea.Row

                Using taskForm As New TaskAppointmentsForm(DataFormMode.Edit)
                    taskForm.Text = "Edit Activity"
                    ' The task comes from the binding manager's current item, and the form's
                    ' BindingContext is shared with the dialog so that it edits that same item.
                    taskForm.Task = DirectCast(Me.ActionPlanDataControl1.dgvActivities.BindingContext(Me.ActionPlanDataControl1.dgvActivities.DataSource).Current, Task)
                    taskForm.BindingContext = Me.BindingContext

                    If taskForm.ShowDialog(Me.ParentForm) = System.Windows.Forms.DialogResult.OK Then
                        ' Data Form will automatically bind to the data source (Binding Manager)
                    End If
                End Using

        End Select
    End Sub

#End Region

End Class
