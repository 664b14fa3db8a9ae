' Loads the user's preferences into a tabbed editor and writes them back on OK. Working-day hours
' and the default meeting length go into shared Meetings values, search thresholds into
' application settings, the time zone onto the current user's record, and calendar access through
' the embedded editor. A tree selects the matching tab page. A cache rebuild runs on a background
' worker behind a modal wait form: success closes this form with OK, and failure re-enables it and
' shows the error.
Imports WellaBex.BusinessLayer
Imports Janus.Windows.GridEx

Partial Public Class PreferenceEditorForm

    ''' <summary>
    ''' Created for each rebuild in btnRecreateCache_Click, then closed and disposed by the
    ''' completion handler.
    ''' </summary>
    Private frmWait As WaitStatusForm

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Meetings.WORKING_DAY_START = workingDayStartTime.Value.TimeOfDay
        Meetings.WORKING_DAY_END = workingDayEndTime.Value.TimeOfDay
        ' The minutes become a TimeSpan, so 45 gives 00:45:00.
        Meetings.DEFAULT_MEETING_DURATION = TimeSpan.FromMinutes(CDbl(numMeetingMinutes.Value))

        ' OnLoad hides cbCulture, so as shown this branch is skipped and UiCulture keeps its
        ' stored value.
        If cbCulture.Visible Then
            Select Case cbCulture.SelectedIndex
                Case 0
                    My.Settings.UiCulture = ""
                Case 1
                    My.Settings.UiCulture = "en-US"
                Case 2
                    My.Settings.UiCulture = "fr-FR"
                Case Else

            End Select
        End If

        My.Settings.AutoSearchWhenAddNewThreshold = CInt(numAutoSearchAfterAddNew.Value)
        My.Settings.AutoSearchWhileTypeThreshold = CInt(numAutoSearchWhileType.Value)
        ' Settings are saved before the user and calendar saves, so they persist even if those
        ' later steps throw.
        My.Settings.Save()

        WellaBexApp.UpdateUiCulture()

        ' The current user is matched by ConnectionManager.UserId. If none matches, the time zone
        ' is not saved, but calendar access still is.
        Dim user = Users.GetUsers.FirstOrDefault(Function(x) x.UserId = ConnectionManager.UserId)
        If user IsNot Nothing Then
            user.TimeZoneID = cbTimezone.SelectedId
            user.SaveObject()
        End If

        Me.EditAccessCalendar.Save()

    End Sub


    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        ' Set before MyBase.OnLoad, which raises Load, so the combo has its object type before any
        ' Load handler runs.
        cbTimezone.ObjectTypeID = CommonData.ObjectTypeID.TimeZoneID

        MyBase.OnLoad(e)

        Dim user = Users.GetUsers.FirstOrDefault(Function(x) x.UserId = ConnectionManager.UserId)
        If user IsNot Nothing Then

            cbTimezone.SelectedId = user.TimeZoneID

            txtUserName.Text = user.FullName
        End If

        Me.EditAccessCalendar.Init(ConnectionManager.UserId, CommonData.ObjectTypeID.CalendarID, True)

        Me.workingDayStartTime.Value = Date.Today.Add(Meetings.WORKING_DAY_START)
        Me.workingDayEndTime.Value = Date.Today.Add(Meetings.WORKING_DAY_END)

        ' Clamped to the control's range, since an out-of-range Value would throw. If Maximum were
        ' 480, a stored 600 minutes would show as 480.
        numMeetingMinutes.Value = Math.Max(numMeetingMinutes.Minimum, Math.Min(numMeetingMinutes.Maximum, CDec(Meetings.DEFAULT_MEETING_DURATION.TotalMinutes)))

        Me.numAutoSearchAfterAddNew.Value = My.Settings.AutoSearchWhenAddNewThreshold
        Me.numAutoSearchWhileType.Value = My.Settings.AutoSearchWhileTypeThreshold

        Me.cbCulture.Visible = False

        'setup labels for nodes
        For Each node As TreeNode In EnumerateNodes(tvwNavigate.Nodes)
            Dim tabVal = GetTabByNode(node)
            ' Tab pages with an empty caption take their node's text. Nodes without a mapped page
            ' are skipped.
            If tabVal IsNot Nothing AndAlso String.IsNullOrEmpty(tabVal.Text) Then
                tabVal.Text = node.Text
            End If
        Next

    End Sub
    ''' <summary>
    ''' Unknown node names give Nothing.
    ''' </summary>
    Private Function GetTabByNode(ByVal node As TreeNode) As Janus.Windows.UI.Tab.UITabPage
        Select Case node.Name
            Case "NodeGeneral"
                Return Me.UiTabPage1
            Case "NodeCalendars"
                Return Me.UiTabPage2
            Case "NodeSearchPanels"
                Return Me.pageSearchPanels
            Case Else
                Return Nothing
        End Select
    End Function

    Private Sub tvwNavigate_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwNavigate.AfterSelect

        tabEditor.SelectedTab = GetTabByNode(e.Node)

    End Sub

    Private Sub btnRecreateCache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecreateCache.Click

        Using frmConfirm As New ConfirmResetCache

            If frmConfirm.ShowDialog(Me) = DialogResult.OK Then
                ' Re-enabled only on error, because a successful rebuild closes the form.
                Me.Enabled = False
                frmWait = New WaitStatusForm()
                Dim mask As New ObjectTypeMask
                mask.Accounts = frmConfirm.CheckedAccounts
                mask.Contacts = frmConfirm.CheckedContacts
                mask.Opportunities = frmConfirm.CheckedOpportunities
                mask.Quotations = frmConfirm.CheckedQuotations
                mask.Sales = frmConfirm.CheckedOrders
                mask.Cases = frmConfirm.CheckedCases
                mask.Campaigns = frmConfirm.CheckedCampaigns
                mask.Leads = frmConfirm.CheckedLeads
                mask.Tasks = frmConfirm.CheckedTasks
                ' The worker starts before ShowDialog, which blocks until the completion handler
                ' closes frmWait.
                BackgroundWorker1.RunWorkerAsync(mask)

                frmWait.ShowDialog()
            End If
        End Using
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        ' Runs off the UI thread. An exception here arrives as e.Error in RunWorkerCompleted.
        AccountsSnapshotHelper.Recreate(CType(e.Argument, ObjectTypeMask))

    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        frmWait.Close()
        frmWait.Dispose()

        If e.Error IsNot Nothing Then
            Me.Enabled = True
            WellaBexApp.ShowEx(e.Error)
            Return
        End If

        ' A successful rebuild closes the whole dialog with OK, whether or not OK was pressed.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' DialogResult is set before Close, so the caller sees OK.
        Me.Close()

    End Sub
End Class
