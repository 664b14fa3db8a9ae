Public Class AccountActivitiesDataTabPageControl
    Inherits ContactHistoryActivitiesDataTabPageControl


    Private prvAccount As BusinessLayer.Account

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides ReadOnly Property ParentObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.AccountID
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.ActivityID
        End Get
    End Property

    ''' <summary>
    ''' Left empty, so this tab enables itself through Enabled in OnDataSourceChanged.
    ''' </summary>
    Protected Overrides Sub SetEnableGridEx(ByVal enabled As Boolean)

    End Sub


    Protected Overrides Sub AddNew()
        If prvAccount Is Nothing Then Return

        'make sure we update the activity
        'to the account
        'dim the contact and task
        Dim cont As BusinessLayer.Contact = Nothing
        Dim task As BusinessLayer.Task = BusinessLayer.Task.NewChildTask()
        Dim OK As Boolean = False


        'removed parent and task ids. We are using the new tasklinks table now.
        Using dlg As New TaskAppointmentsForm(DataFormMode.AddNew, True)
            dlg.Text = "New Activity"
            dlg.cmbContacts.FilterWithAccountID(prvAccount.AccountId)
            dlg.SetContactRequired(True)
            dlg.Task = task
            If dlg.ShowDialog(Me.ParentForm) = System.Windows.Forms.DialogResult.OK Then
                OK = True
                'we have to set the current contact selected from the combo box
                Dim currentAccount As BusinessLayer.Account = BusinessLayer.GlobalCache.Instance.FetchActiveAccount(prvAccount.AccountId, False)
                If currentAccount IsNot Nothing Then

                    cont = currentAccount.Contacts.FirstOrDefault(Function(x) x.ContactId = dlg.cmbContacts.SelectedId)

                End If


            End If
        End Using

        'task/activity is populated from dlg
        If OK AndAlso Not task Is Nothing Then
            If Not cont Is Nothing Then
                cont.GetTasks().AddItem(task)
            End If
            Dim l As IList = CType(Me.DataSource, IList)
            ' The Contains check keeps the task from being listed twice.
            If Not l.Contains(task) Then
                l.Add(task)
            End If
            WellaBexApp.SaveUIObject(task)
            Try
                'if necessary add the item to the contact model
                If l Is Nothing OrElse cont Is Nothing Then WellaBexApp.MainForm.UpdateCurrentBindings()
            Catch
            End Try
            Try
                Me.GridEX.Refetch()
            Catch e As Exception
                ' dunno what trips this, but ignore it
            End Try
        End If


    End Sub


    Protected Overrides Function DeleteSelectedObjects(ByVal msg As String) As Boolean
        If GridEX.SelectedItems.Count <= 0 OrElse Me.DataSource Is Nothing Then Return False

        'this has to remove the task
        Dim deleteCandidates As New List(Of CommonData.IContactRefObject)
        ' Copy the selection first, because removing items from DataSource inside the next loop
        ' changes the grid's rows.
        For Each item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX.SelectedItems
            Dim row As Janus.Windows.GridEX.GridEXRow = item.GetRow
            Dim obj As CommonData.IContactRefObject = CType(row.DataRow, CommonData.IContactRefObject)
            deleteCandidates.Add(obj)
        Next
        For Each taskOrActivity As CommonData.IContactRefObject In deleteCandidates
            Dim cont As BusinessLayer.Contact = prvAccount.Contacts.Find(taskOrActivity.ContactId)
            'If an account has been deleted and sync'd to the device using a filter
            'there will be incoming rows (deletes) referencing objects in the account set but
            'not on the client. Just ignore them
            For Each item As BusinessLayer.Contact In prvAccount.Contacts
                If item.ContactId.Equals(taskOrActivity.ContactId) Then
                    cont = item
                    Exit For
                End If
            Next
            If cont Is Nothing Then Continue For

            If TypeOf taskOrActivity Is BusinessLayer.Task Then
                'gather data
                Dim tsk As BusinessLayer.Task = CType(taskOrActivity, BusinessLayer.Task)
                'copied most code from BusinessLayer.Task.DeleteTask(ByVal tsk As BusinessLayer.Task, ByVal msg As String)
                BusinessLayer.ConnectionManager.AuthorizeDelete(tsk.TaskId, msg)
                ' A refused meeting delete returns False at once. Items already handled in this
                ' call stay deleted, and the grid is not refreshed.
                If tsk.IsMeeting Then
                    If WellaBexApp.MeetingsScheduleView.Delete(tsk.TaskId) Then
                        cont.GetTasks().Remove(tsk)
                    Else
                        WellaBexApp.Show("You cannot delete this meeting", WellaBexApp.MessageCaption)
                        Return False
                    End If
                Else
                    cont.GetTasks().Remove(tsk)
                End If
                ' The object delete of a child task throws and is ignored; a failure of the stored
                ' delete puts the task back on its contact, is shown, and returns False.
                Try
                    tsk.Delete()
                Catch
                End Try
                Try
                    BusinessLayer.Task.DeleteTask(tsk)
                Catch ex As Exception
                    cont.GetTasks().AddItem(tsk)
                    WellaBexApp.Show(ex.Message, WellaBexApp.MessageCaption)
                    Return False
                End Try
            ElseIf TypeOf taskOrActivity Is BusinessLayer.Activity Then
                Dim act As BusinessLayer.Activity = CType(taskOrActivity, BusinessLayer.Activity)
                BusinessLayer.ConnectionManager.AuthorizeDelete(act.ActivityId, msg)
                Try
                    act.Delete()
                Catch
                End Try
                Try
                    BusinessLayer.Activity.DeleteActivity(act.ActivityId)
                Catch ex As Exception
                    WellaBexApp.Show(ex.Message, WellaBexApp.MessageCaption)
                    Return False
                End Try

                ' The activity is removed from its contact only after the delete attempts.
                cont.GetActivities.Remove(act)
            End If

            CType(Me.DataSource, IList).Remove(taskOrActivity)
        Next


        ' Re-evaluates Enabled and reselects the first remaining row.
        OnDataSourceChanged()
        Try
            Me.GridEX.Refetch()
        Catch e As Exception
            ' dunno what trips this, but ignore it
        End Try
        Return True
    End Function


    Protected Overrides Sub TransformDataSource(ByRef obj As Object)
        ' Keep the account before the base transform. prvAccount becomes Nothing when obj is not
        ' an Account, and AddNew then does nothing.
        prvAccount = TryCast(obj, BusinessLayer.Account)
        MyBase.TransformDataSource(obj)

    End Sub

    Protected Overrides Sub OnDataSourceChanged()
        ' And does not short-circuit, so every check runs. Editing needs create rights on the
        ' Account module and a data source that is neither Nothing nor DBNull.
        If WellaBexApp.HasAccessToModule(CommonData.ObjectTypeID.AccountID, BusinessLayer.AccessPermissionLevels.Create) And Not DataSource Is Nothing And Not DataSource Is System.DBNull.Value Then
            Enabled = True
        Else
            Enabled = False
        End If

        MyBase.OnDataSourceChanged()
        ' Setting Row to 0 on an empty grid is avoided.
        If Me.GridEX.RowCount > 0 Then

            Me.GridEX.Row = 0

        End If

    End Sub

    Public Sub UpdateView()
        Me.OnDataSourceChanged()
    End Sub

    ''' <summary>
    ''' The Contact column is filled before the base fills the rest of the row.
    ''' </summary>
    Protected Overrides Sub UpdateRowFromSource(ByVal row As Janus.Windows.GridEX.GridEXRow, ByVal obj As BusinessLayer.Activity)
        'Added code to populate Contact column
        row.Cells("Contact").Value = obj.Contact
        MyBase.UpdateRowFromSource(row, obj)
    End Sub

    Protected Overrides Sub UpdateRowFromSource(ByVal row As Janus.Windows.GridEX.GridEXRow, ByVal obj As BusinessLayer.Task)
        'Added code to populate Contact column
        row.Cells("Contact").Value = obj.Contact
        MyBase.UpdateRowFromSource(row, obj)
    End Sub

End Class
