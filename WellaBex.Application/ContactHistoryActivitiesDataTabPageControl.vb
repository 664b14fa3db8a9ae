' Shows a contact's tasks, meetings and logged activities together in one Janus GridEX list, and
' lets the user edit, add and delete them. TransformDataSource runs on each bind. It keeps the
' bound container in prvContact and swaps the bound object for the container's AllActivities list.
' The edit, add and delete paths then update both that container's collections and the grid's
' DataSource list. GridEX_LoadingRow fills each row's cells from a refetched cached copy of its
' Task or Activity. The sortKey column it fills is used in place of CompletedDate whenever the
' grid sorts on that column.
Option Strict On
Option Explicit On

Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports Janus.Windows.GridEX

Public Class ContactHistoryActivitiesDataTabPageControl

    ''' <summary>
    ''' Reassigned by TransformDataSource on every bind. It is Nothing when the bound object is not
    ''' an IContactTasksContainer; adding and editing still save the object, but no container
    ''' collection is updated.
    ''' </summary>
    Private prvContact As IContactTasksContainer

    Public Sub New()
        InitializeComponent()
    End Sub
    Protected Overrides Sub OnLoad(e As System.EventArgs)
        MyBase.OnLoad(e)
        ' DesignMode is checked so the designer never touches WellaBexApp. In the single-version
        ' build the AssignedTo column is hidden once, with layout suspended around the change.
        If Not DesignMode AndAlso WellaBexApp.IsSingleVersion Then
            GridEX.SuspendLayout()

            GridEX.CurrentTable.Columns("AssignedTo").Visible = False
            GridEX.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Overridden with an empty body, so calls to it leave the grid's enabled state as it is.
    ''' </summary>
    Protected Overrides Sub SetEnableGridEx(enabled As Boolean)
    End Sub
    Protected Overrides ReadOnly Property ParentObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.ContactID
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.ActivityID
        End Get
    End Property
    ''' <summary>
    ''' Returns True only when a change was saved or a task was deleted from its dialog, so the
    ''' caller knows the list changed. Tasks and activities take separate paths. Each object is
    ''' refetched from GlobalCache first, and a Nothing result ends the edit with False.
    ''' </summary>
    Protected Overrides Function EditInternal() As Boolean
        Dim obj = Me.CurrentObject
        EditInternal = False
        If Not obj Is Nothing Then
            If TypeOf (obj) Is Task Then
                Dim tsk As Task = GlobalCache.Instance.Refetch(DirectCast(obj, ITask), True)
                If tsk IsNot Nothing Then
                    Dim owner As Boolean = Settings.IsOwner(tsk, CommonData.DataManagement.OwnershipMode.Owner)
                    ' A user who does not own the task gets the read-only schedule view instead of
                    ' the edit form.
                    If Not owner Then
                        WellaBexApp.MeetingsScheduleView.ShowReadOnly(tsk.TaskId)
                    Else


                        Using frm As New TaskAppointmentsForm(DataFormMode.Edit)
                            frm.Text = "Edit Activity"
                            frm.Task = tsk
                            ' A contact is made required on the form only when the container
                            ' reports the contact object type.
                            If prvContact IsNot Nothing AndAlso CType(prvContact.ObjectTypeId, Guid) = ObjectTypeID.ContactID Then
                                frm.SetContactRequired(True)
                            End If
                            Dim result As DialogResult = frm.ShowDialog(Me.ParentForm)
                            If result = DialogResult.OK Then
                                If owner Then
                                    EditInternal = True
                                    WellaBexApp.SaveUIObject(tsk)
                                End If
                            End If
                            ' The form returns No when the task was deleted from inside it. The
                            ' container's activities are refreshed and the DataSource binding is
                            ' re-read so the row disappears, and True is still returned.
                            If result = DialogResult.No Then
                                'Item is deleted
                                If prvContact IsNot Nothing Then
                                    prvContact.RefreshActivities()
                                End If
                                DataBindings("DataSource").ReadValue()

                                EditInternal = True
                            End If
                        End Using
                    End If
                End If
            ElseIf TypeOf (obj) Is Activity Then
                Dim Activity As Activity = GlobalCache.Instance.Refetch(DirectCast(obj, IActivity), True)
                If Activity IsNot Nothing Then
                    ' Activities always open in LogActivityDataForm, even for a non-owner. On OK,
                    ' the form's values are copied back and saved only for the owner.
                    Dim owner As Boolean = Settings.IsOwner(Activity, CommonData.DataManagement.OwnershipMode.Owner)
                    Using frm As New LogActivityDataForm
                        frm.ActivityObject = Activity
                        Dim result As DialogResult = frm.ShowDialog(Me.ParentForm)
                        If result = DialogResult.OK Then
                            If owner Then
                                frm.UpdateActivity(Activity)
                                WellaBexApp.SaveUIObject(Activity)
                                EditInternal = True
                            End If
                        End If

                    End Using
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Does nothing without a data source. A new child task is prefilled from the container: its
    ''' contact id when one is set, with the contact selector locked to a label when the container
    ''' is itself contact data. After OK the task is saved and added to the container's task list.
    ''' It is then pushed to the cached active contact or lead and to the container, and the grid
    ''' binding is re-read.
    ''' </summary>
    Protected Overrides Sub AddNew()
        If DataSource Is Nothing Then Return
        Using frm As New TaskAppointmentsForm(DataFormMode.AddNew, True)
            frm.Text = "New Activity"
            Dim T As Task = Task.NewChildTask()
            frm.cmbContacts.Enabled = True
            If prvContact IsNot Nothing Then
                Dim contact As IContactRefObject = TryCast(prvContact, IContactRefObject)
                If contact IsNot Nothing AndAlso contact.ContactId <> Guid.Empty Then
                    T.ContactId = contact.ContactId
                    If TypeOf (contact) Is IContactData Then
                        frm.cmbContacts.Enabled = False
                        frm.cmbContacts.ShowLabelOnly()
                    End If
                End If
                ' SetSource is called for any container, whether or not it carries a contact id.
                T.SetSource(prvContact)
            End If
            frm.Task = T
            Dim result As DialogResult = frm.ShowDialog(Me.ParentForm)
            If result = DialogResult.OK Then
                WellaBexApp.SaveUIObject(T)
                If prvContact IsNot Nothing Then
                    Dim tasks As Tasks = prvContact.GetTasks()
                    If tasks IsNot Nothing Then
                        tasks.AddItem(T)
                    End If
                End If

                'update the contact
                If TypeOf (prvContact) Is IContactObject Then
                    Dim contact = GlobalCache.Instance.FetchActiveContact(prvContact.Id, False)
                    If contact IsNot Nothing Then
                        contact.RefreshSubObject(T)
                    End If
                End If
                'update the lead
                If TypeOf (prvContact) Is ILead Then
                    Dim Lead = GlobalCache.Instance.FetchActiveLead(prvContact.Id, False)
                    If Lead IsNot Nothing Then
                        Lead.RefreshSubObject(T)
                    End If
                End If

                If TypeOf (prvContact) Is IBusinessObject Then
                    DirectCast(prvContact, IBusinessObject).RefreshSubObject(T)
                End If

                DataBindings("DataSource").ReadValue()
                EnableTabPage()
            End If

        End Using
    End Sub

    ''' <summary>
    ''' Selected rows are copied into deletedItems first, so the loop does not enumerate
    ''' SelectedItems while rows are being removed from the DataSource. Each item is authorised with
    ''' AuthorizeDelete and msg before removal. Returns True when at least one row left the list.
    ''' </summary>
    Protected Overrides Function DeleteSelectedObjects(ByVal msg As String) As Boolean
        Dim taskRemoved As Boolean
        If GridEX.SelectedItems.Count <= 0 Then Return False
        If DataSource Is Nothing Then Return False
        Dim deletedItems As New List(Of Object)

        For Each gexSelectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX.SelectedItems
            Dim obj As Object = gexSelectedItem.GetRow.DataRow
            deletedItems.Add(obj)
        Next
        Dim deletedFromList As Boolean = False
        For Each obj In deletedItems
            If TypeOf obj Is Task Then
                Dim tsk As Task = DirectCast(obj, Task)
                ConnectionManager.AuthorizeDelete(tsk.TaskId, msg)
                Dim coll As Tasks = If(prvContact IsNot Nothing, prvContact.GetTasks, Nothing)
                If coll IsNot Nothing Then
                    ' A meeting must be deleted through the schedule view first. If that refuses,
                    ' a message is shown and the loop stops: later selected items are left alone,
                    ' while items already handled stay deleted.
                    If tsk.IsMeeting Then
                        If WellaBexApp.MeetingsScheduleView.Delete(tsk.TaskId) Then
                            coll.Remove(tsk)
                            taskRemoved = True
                        Else
                            WellaBexApp.Show("You cannot delete this meeting", WellaBexApp.MessageCaption)
                            taskRemoved = False
                            Exit For
                        End If
                    Else
                        coll.Remove(tsk)
                        taskRemoved = True
                    End If
                End If
                ' Errors from the object's own Delete are ignored, and Task.DeleteTask follows
                ' regardless. The row is then removed from the bound list and open views are told
                ' about the deletion.
                If taskRemoved Then
                    Try

                        tsk.Delete()
                    Catch
                    End Try
                    Task.DeleteTask(tsk)

                    DirectCast(DataSource, IList).Remove(obj)
                    WellaBexApp.RootFolder.UpdateViewsCascade(tsk, ObjectUpdateMode.Delete)
                    deletedFromList = True
                End If
            ElseIf TypeOf obj Is Activity Then
                Dim A As Activity = DirectCast(obj, Activity)
                ConnectionManager.AuthorizeDelete(A.ActivityId, msg)
                ' The object delete's failure is ignored; a failed stored delete is shown and keeps
                ' the activity, as a refused meeting is kept.
                Try
                    A.Delete()
                Catch
                End Try
                Try
                    Activity.DeleteActivity(A.ActivityId)
                Catch ex As Exception
                    WellaBexApp.Show(ex.Message, WellaBexApp.MessageCaption)
                    Exit For
                End Try

                ' Removal from the container's activity list is by ActivityId. Any failure here,
                ' including when no container is set, is ignored, so the row is still dropped from
                ' the grid.
                Try

                    Dim coll = prvContact.GetActivities()
                    If coll IsNot Nothing Then coll.Remove(A.ActivityId)
                Catch
                End Try
                DirectCast(DataSource, IList).Remove(obj)
                WellaBexApp.RootFolder.UpdateViewsCascade(A, ObjectUpdateMode.Delete)
                deletedFromList = True
            End If
        Next
        If deletedFromList Then
            ' Errors from refetching the grid are ignored, so EnableTabPage and the True result
            ' still follow a deletion.
            Try
                GridEX.Refetch()
            Catch ex As Exception
            End Try
            EnableTabPage()
            Return True
        End If
        Return False
    End Function

    Protected Overrides Sub TransformDataSource(ByRef obj As Object)

        ' The container, or Nothing, is recorded on every bind. Only when AllActivities is not
        ' Nothing does the grid bind to that combined list; otherwise the original object passes
        ' through to the base.
        prvContact = TryCast(obj, IContactTasksContainer)

        If prvContact IsNot Nothing Then
            Dim allActivities As IList(Of Object) = prvContact.AllActivities
            If allActivities IsNot Nothing Then
                obj = allActivities
            End If
        End If
        MyBase.TransformDataSource(obj)
    End Sub

    Public Sub UpdateView()
        EnableTabPage()
    End Sub

    ''' <summary>
    ''' Empty hooks called after a row's standard cells are filled; a subclass can override them to
    ''' set more cells for each row type.
    ''' </summary>
    Protected Overridable Sub UpdateRowFromSource(row As Janus.Windows.GridEX.GridEXRow, obj As Task)

    End Sub
    Protected Overridable Sub UpdateRowFromSource(row As Janus.Windows.GridEX.GridEXRow, obj As Activity)

    End Sub
    ''' <summary>
    ''' Each row is filled from the cached copy of its data object. sortKey holds the completion
    ''' date, and sortKey2 is 1 for meetings and activities. Other tasks get 1 only when
    ''' CompletedDateNullable has a value; for example, an open task with no completed date gets
    ''' sortKey Nothing and sortKey2 0.
    ''' </summary>
    Private Sub GridEX_LoadingRow(sender As Object, e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.LoadingRow
        If TypeOf e.Row.DataRow Is Task Then
            Dim tsk As Task = GlobalCache.Instance.Refetch(CType(e.Row.DataRow, ITask), True)
            If tsk.IsMeeting Then
                e.Row.Cells("Icon").ImageIndex = 5
                e.Row.Cells("ActivityType").Value = "Meeting"
                e.Row.Cells("Regarding").Value = tsk.Name
                e.Row.Cells("Note").Value = tsk.Notes
                e.Row.Cells("AssignedTo").Value = tsk.AssignedTo
                ' For a meeting, the CompletedDate column shows the end date, while sortKey below
                ' still takes CompletedDate.
                e.Row.Cells("CompletedDate").Value = tsk.EndDate
                e.Row.Cells("Date").Value = tsk.StartDate
                e.Row.Cells("sortKey").Value = tsk.CompletedDate
                e.Row.Cells("sortKey2").Value = 1
            Else
                e.Row.Cells("Icon").ImageIndex = 4
                ' Only a task whose Status equals the string "Completed" gets the completed icon
                ' and a CompletedDate cell value; other tasks leave that cell unset.
                If tsk.Status = "Completed" Then
                    e.Row.Cells("Icon").ImageIndex = 16
                    e.Row.Cells("CompletedDate").Value = tsk.CompletedDate
                End If
                e.Row.Cells("ActivityType").Value = tsk.ActivityTypeName
                e.Row.Cells("Regarding").Value = tsk.Name
                e.Row.Cells("Note").Value = tsk.Notes
                e.Row.Cells("AssignedTo").Value = tsk.AssignedTo
                Dim completedDate = tsk.CompletedDateNullable
                e.Row.Cells("Date").Value = tsk.StartDate
                e.Row.Cells("sortKey").Value = completedDate
                If completedDate.HasValue Then
                    e.Row.Cells("sortKey2").Value = 1
                Else
                    e.Row.Cells("sortKey2").Value = 0
                End If

            End If
            e.Row.Cells("Attachments").Value = tsk.AttachmentsAsync

            UpdateRowFromSource(e.Row, tsk)

        ElseIf TypeOf e.Row.DataRow Is Activity Then
            Dim act As Activity = GlobalCache.Instance.Refetch(CType(e.Row.DataRow, IActivity), True)
            e.Row.Cells("Icon").ImageIndex = 13
            e.Row.Cells("ActivityType").Value = act.ActivityTypeName
            e.Row.Cells("Regarding").Value = act.Description
            e.Row.Cells("Note").Value = act.Notes
            e.Row.Cells("AssignedTo").Value = act.OwnerName
            e.Row.Cells("Date").Value = act.StartDate
            e.Row.Cells("CompletedDate").Value = act.CompletedDate
            e.Row.Cells("sortKey").Value = act.CompletedDate
            e.Row.Cells("Attachments").Value = act.AttachmentsAsync
            e.Row.Cells("sortKey2").Value = 1

            UpdateRowFromSource(e.Row, act)

        End If

    End Sub

    ''' <summary>
    ''' A sort on CompletedDate is redirected to the sortKey column, so rows order by the values
    ''' LoadingRow put there, while the indicator stays on CompletedDate. If the indicator already
    ''' shows Ascending, the key is switched to Descending. The indicator then follows the key's
    ''' final order. With no such key, the indicator is cleared.
    ''' </summary>
    Private Sub GridEX_SortKeysChanged(sender As Object, e As System.EventArgs) Handles GridEX.SortKeysChanged
        Dim sortKey As GridEXSortKey = GridEX.CurrentTable.SortKeys.Item("CompletedDate")
        If sortKey Is Nothing Then
            GridEX.CurrentTable.Columns("CompletedDate").SortIndicator = SortIndicator.None
            Return
        End If
        If GridEX.CurrentTable.Columns("CompletedDate").SortIndicator = SortIndicator.Ascending Then
            sortKey.SortOrder = Janus.Windows.GridEX.SortOrder.Descending
        End If
        sortKey.Column = GridEX.CurrentTable.Columns("sortKey")
        If sortKey.SortOrder = Janus.Windows.GridEX.SortOrder.Ascending Then
            GridEX.CurrentTable.Columns("CompletedDate").SortIndicator = SortIndicator.Ascending
        Else
            GridEX.CurrentTable.Columns("CompletedDate").SortIndicator = SortIndicator.Descending
        End If

    End Sub
End Class
