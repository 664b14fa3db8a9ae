' Shows a lead's tasks, meetings and logged activities in one GridEX grid and lets the user edit,
' add and delete them. When a Lead is bound, TransformDataSource remembers it in prvLead and hands
' the grid the lead's AllActivities list instead. AddNew, EditInternal and DeleteSelectedObjects
' then work through that lead. _needRefreshDataSource links them: an edit or add that changes the
' lead's collections sets it, and the next TransformDataSource calls RefreshActivities once before
' reading the list. GridEX_LoadingRow fills the display cells from either a Task or an Activity,
' and GridEX_SortKeysChanged sends completed-date sorting to the sortKey column.
Imports Janus.Windows.GridEX
Imports WellaBex.BusinessLayer
Imports WellaBex.WinControls

Public Class LeadActivitiesDataTabPageControl
    Inherits DataTabPageControl

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' In the single version the AssignedTo column is hidden. Any exception from this column
        ' setup is swallowed, so construction always completes.
        Try
            If WellaBexApp.IsSingleVersion Then
                Me.GridEX.SuspendLayout()
                Me.GridEX.CurrentTable.Columns("AssignedTo").Visible = False
                Me.GridEX.ResumeLayout()
            End If
        Catch
        End Try
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Protected Overrides Sub OnDataSourceChanged()
        MyBase.OnDataSourceChanged()

    End Sub

    ''' <summary>
    ''' Tells the base page that its owner objects are leads and the rows it lists are activities.
    ''' </summary>
    Protected Overrides ReadOnly Property ParentObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.LeadID
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.ActivityID
        End Get
    End Property

    ''' <summary>
    ''' The lead most recently passed to TransformDataSource. It stays Nothing until a Lead arrives
    ''' as the data source.
    ''' </summary>
    Dim prvLead As Lead


    ''' <summary>
    ''' Set when a meeting is deleted from its editor, when a task dialog returns No, or when a new
    ''' task is added to the cached lead. TransformDataSource clears it after refreshing the lead's
    ''' activities.
    ''' </summary>
    Private _needRefreshDataSource As Boolean
    ''' <summary>
    ''' Opens the editor that matches the current row's type and returns True only when something
    ''' was saved or updated. A Task is first refetched from GlobalCache, so edits apply to the
    ''' cached instance rather than the grid row.
    ''' </summary>
    Protected Overrides Function EditInternal() As Boolean
        Dim obj As Object
        obj = Me.GridEX.CurrentRow.DataRow
        Dim Success As Boolean = False
        If TypeOf obj Is Task Then
            Dim Task As Task = GlobalCache.Instance.Refetch(DirectCast(obj, ITask), True)
            If Task.IsMeeting Then
                ' A Deleted meeting only flags the list for refresh and leaves Success False, so
                ' no rebinding happens here. NoChange also returns False.
                Select Case WellaBexApp.MeetingsScheduleView.Edit(Task, False)
                    Case EditResult.Deleted
                        _needRefreshDataSource = True
                    Case EditResult.Updated
                        Success = True
                    Case EditResult.NoChange
                End Select
            Else
                Using frmTask As New TaskAppointmentsForm(DataFormMode.Edit)
                    frmTask.Text = "Edit Activity"
                    frmTask.Task = Task
                    frmTask.cmbContacts.ShowLabelOnly(Me.prvLead)
                    Dim dRes As System.Windows.Forms.DialogResult
                    dRes = frmTask.ShowDialog(Me.ParentForm)
                    ' Cancel returns the default False, and the Using block still disposes the
                    ' form. Every other result counts as success.
                    If dRes = DialogResult.Cancel Then
                        Exit Function
                    Else
                        Success = True
                    End If
                    ' No skips the save and only marks the list for refresh. Any other non-Cancel
                    ' result saves the task.
                    If dRes = DialogResult.No Then
                        _needRefreshDataSource = True
                    Else
                        WellaBexApp.SaveUIObject(Task)
                    End If
                End Using
            End If
        ElseIf TypeOf obj Is Activity Then
            Dim Activity As Activity = DirectCast(obj, Activity)
            Using frmActivityData As New LogActivityDataForm()
                frmActivityData.DisableContactCombo()
                frmActivityData.ActivityObject = Activity
                ' The activity is changed from the form's values and saved only when the dialog
                ' returns OK.
                If frmActivityData.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                    frmActivityData.UpdateActivity(Activity)
                    WellaBexApp.SaveUIObject(Activity)
                    Success = True
                End If
            End Using
        End If

        ' The DataSource binding is read again and the main form's bindings are updated, so the
        ' grid and other views pick up the change.
        If Success Then
            Dim bind As Binding
            bind = Me.DataBindings("DataSource")
            If Not bind Is Nothing Then bind.ReadValue()
            WellaBexApp.MainForm.UpdateCurrentBindings()
            EnableTabPage()
        End If

        Return Success
    End Function

    ''' <summary>
    ''' Does nothing without a data source. If the bound lead has a non-empty ContactID, it has been
    ''' converted. The user may then open the contact instead, and no task is created either way.
    ''' </summary>
    Protected Overrides Sub AddNew()
        If DataSource Is Nothing Then Exit Sub
        Using frmActivityData As New TaskAppointmentsForm(DataFormMode.AddNew, True)
            frmActivityData.Text = "New Activity"
            frmActivityData.SetContactRequired(False)
            Dim newTask As Task = Task.NewChildTask()
            If Not Me.prvLead Is Nothing Then
                If Me.prvLead.ContactID <> Guid.Empty Then
                    If WellaBexApp.Show("This Lead has already been converted, you should not add any activities to converted lead. Open Contact instead?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                        WellaBexApp.EditContact(Me.prvLead.ContactID)
                    End If
                    Exit Sub
                End If
                ' Links the new task to the lead and shows the lead as a fixed label instead of a
                ' contact picker.
                newTask.LeadID = Me.prvLead.LeadID
                frmActivityData.cmbContacts.ShowLabelOnly(Me.prvLead)
            End If
            frmActivityData.Task = newTask
            Dim dr As DialogResult
            dr = frmActivityData.ShowDialog(Me.ParentForm)
            If dr = DialogResult.OK Then
                Dim bind As Binding
                ' The task is added to the cached active lead's task list and the refresh flag is
                ' set. This only happens when that lead can be fetched, so the next transform
                ' reloads the activities.
                Dim activeLead As Lead = If(Me.prvLead Is Nothing, Nothing, GlobalCache.Instance.FetchActiveLead(Me.prvLead.LeadID, False))
                If Not activeLead Is Nothing Then
                    activeLead.GetTasks().AddItem(newTask)
                    _needRefreshDataSource = True
                End If
                WellaBexApp.SaveUIObject(newTask)
                bind = Me.DataBindings("DataSource")
                ' Without a DataSource binding, the main form's bindings are refreshed instead.
                ' Meetings are always refreshed afterwards, since the new task may be a meeting.
                If bind Is Nothing Then
                    WellaBexApp.MainForm.UpdateCurrentBindings()
                Else
                    bind.ReadValue()
                End If
                EnableTabPage()
                WellaBexApp.RootFolder.RefreshMeetings()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Returns False when nothing is selected or there is no data source. The selected rows are
    ''' copied into a list first, so the grid's selection is not read while items are removed from
    ''' the bound list.
    ''' </summary>
    Protected Overrides Function DeleteSelectedObjects(ByVal msg As String) As Boolean
        If Me.GridEX.SelectedItems.Count <= 0 Then Return False
        If DataSource Is Nothing Then Exit Function
        Dim list As New List(Of Object)
        For Each selItem As GridEXSelectedItem In Me.GridEX.SelectedItems
            Dim obj As Object
            obj = selItem.GetRow.DataRow
            list.Add(obj)
        Next
        Dim deleted As Boolean
        deleted = False
        For Each item As Object In list
            Dim obj As Object = item
            If TypeOf obj Is Task Then
                Dim Task As Task = obj
                ConnectionManager.AuthorizeDelete(Task.ID, msg)
                ' A meeting must first be removed through the schedule view. If that is refused,
                ' the user is told and the loop stops. Items deleted earlier in the loop stay
                ' deleted, and the method still returns True.
                If Task.IsMeeting Then
                    If WellaBexApp.MeetingsScheduleView.Delete(Task.TaskId) Then
                        prvLead.GetTasks.Remove(Task)
                    Else
                        WellaBexApp.Show("You cannot delete this meeting", WellaBexApp.MessageCaption)
                        Exit For
                    End If
                Else
                    Me.prvLead.GetTasks.Remove(Task)
                End If
                ' Errors from the object's own Delete are ignored. The task is then removed
                ' through Task.DeleteTask and from the bound list, and the other views are
                ' notified.
                Try
                    Task.Delete()
                Catch

                End Try
                Task.DeleteTask(Task)
                CType(DataSource, IList).Remove(obj)
                'DO NOT SAVE HERE!!!
                WellaBexApp.RootFolder.UpdateViewsCascade(Task, ObjectUpdateMode.Delete)
                deleted = True
            ElseIf TypeOf obj Is Activity Then
                Dim Activity As Activity = obj

                ConnectionManager.AuthorizeDelete(Activity.ID, msg)
                ' Each removal step for an activity has its own Try, so a failure in one step does
                ' not stop the later ones. The lead's activity list is keyed by ActivityId.
                Try
                    Activity.Delete()
                Catch

                End Try
                Try
                    Activity.DeleteActivity(Activity.ActivityId)
                Catch ex As Exception

                End Try
                Try
                    Me.prvLead.GetActivities().Remove(Activity.ActivityId)
                Catch
                End Try
                CType(DataSource, IList).Remove(obj)
                'DO NOT SAVE HERE!!!
                WellaBexApp.RootFolder.UpdateViewsCascade(Activity, ObjectUpdateMode.Delete)
                deleted = True
            End If
        Next
        If deleted Then
            ' A failure to refetch the grid is ignored. The method still refreshes the tab page
            ' and reports success.
            Try
                Me.GridEX.Refetch()
            Catch ex As Exception

            End Try

            EnableTabPage()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' A Lead is replaced in place, through ByRef, by its AllActivities list; any other object
    ''' passes through unchanged. A pending refresh runs once and then clears the flag.
    ''' </summary>
    Protected Overrides Sub TransformDataSource(ByRef obj As Object)
        If TypeOf obj Is Lead Then
            Me.prvLead = obj
            If _needRefreshDataSource Then
                Me.prvLead.RefreshActivities()
                _needRefreshDataSource = False
            End If
            obj = Me.prvLead.AllActivities
        End If
    End Sub

    Public Sub UpdateView()
        EnableTabPage()
    End Sub


    ''' <summary>
    ''' The display cells are computed, not bound. Each Task or Activity is refetched from the cache
    ''' so the row shows current values.
    ''' </summary>
    Private Sub GridEX_LoadingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.LoadingRow
        If TypeOf e.Row.DataRow Is Task Then
            Dim Task As Task = GlobalCache.Instance.Refetch(DirectCast(e.Row.DataRow, ITask), True)
            ' A meeting shows its EndDate in Date, CompletedDate and sortKey alike.
            If Task.IsMeeting Then
                e.Row.Cells("Icon").ImageIndex = 5
                e.Row.Cells("ActivityType").Value = "Meeting"
                e.Row.Cells("Regarding").Value = Task.Name
                e.Row.Cells("Note").Value = Task.Notes
                e.Row.Cells("AssignedTo").Value = Task.AssignedTo
                e.Row.Cells("Date").Value = Task.EndDate
                e.Row.Cells("CompletedDate").Value = Task.EndDate
                e.Row.Cells("sortKey").Value = Task.EndDate
            Else
                e.Row.Cells("Icon").ImageIndex = 4
                If Task.Status = "Completed" Then
                    e.Row.Cells("Icon").ImageIndex = 16
                End If
                e.Row.Cells("ActivityType").Value = Task.ActivityTypeName
                e.Row.Cells("Regarding").Value = Task.Name
                e.Row.Cells("Note").Value = Task.Notes
                e.Row.Cells("AssignedTo").Value = Task.AssignedTo
                ' Date shows CompletedDateNullable when it has a value and DueDate otherwise. An
                ' open task has an empty CompletedDate and a sortKey of Date.MaxValue. An
                ' ascending sort therefore puts open tasks after every completed one, and a
                ' descending sort puts them first.
                e.Row.Cells("Date").Value = If(Task.CompletedDateNullable, Task.DueDate)
                e.Row.Cells("CompletedDate").Value = IIf(Task.Status <> "Completed", Nothing, Task.CompletedDate)
                e.Row.Cells("sortKey").Value = IIf(Task.Status <> "Completed", Date.MaxValue, Task.CompletedDate)
            End If
            e.Row.Cells("Attachments").Value = Task.GetAttachments()
        ElseIf TypeOf e.Row.DataRow Is Activity Then
            ' An activity uses its CompletedDate for all three date cells and its OwnerName for
            ' AssignedTo.
            Dim Activity As Activity = GlobalCache.Instance.Refetch(DirectCast(e.Row.DataRow, IActivity), True)
            e.Row.Cells("Icon").ImageIndex = 13
            e.Row.Cells("ActivityType").Value = Activity.ActivityTypeName
            e.Row.Cells("Regarding").Value = Activity.Description
            e.Row.Cells("Note").Value = Activity.Notes
            e.Row.Cells("AssignedTo").Value = Activity.OwnerName
            e.Row.Cells("Date").Value = Activity.CompletedDate
            e.Row.Cells("CompletedDate").Value = Activity.CompletedDate
            e.Row.Cells("sortKey").Value = Activity.CompletedDate
            e.Row.Cells("Attachments").Value = Activity.GetAttachments()
        End If
    End Sub

    ''' <summary>
    ''' With no CompletedDate key, the column's sort indicator is cleared. Otherwise the key is
    ''' moved to the sortKey column, and the indicator on CompletedDate shows the direction.
    ''' </summary>
    Private Sub GridEX_SortKeysChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX.SortKeysChanged
        Dim sk As Janus.Windows.GridEX.GridEXSortKey = Me.GridEX.CurrentTable.SortKeys("CompletedDate")
        If sk Is Nothing Then
            Me.GridEX.CurrentTable.Columns("CompletedDate").SortIndicator = SortIndicator.None
            Exit Sub
        End If
        ' The indicator still holds the previous direction. If it already shows Ascending, the key
        ' is made Descending, so repeated sorts on the column alternate.
        If Me.GridEX.CurrentTable.Columns("CompletedDate").SortIndicator = SortIndicator.Ascending Then sk.SortOrder = SortOrder.Descending
        sk.Column = Me.GridEX.CurrentTable.Columns("sortKey")
        If sk.SortOrder = SortOrder.Ascending Then
            Me.GridEX.CurrentTable.Columns("CompletedDate").SortIndicator = SortIndicator.Ascending
        Else
            Me.GridEX.CurrentTable.Columns("CompletedDate").SortIndicator = SortIndicator.Descending
        End If
    End Sub

End Class
