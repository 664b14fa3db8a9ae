' A settings dialog for calendar sync that loads the back and forward range, the interval and the
' server connection mode from application settings, and writes them back when OK is pressed.
' Choosing the live connection does not save at once: OK starts a connection test on the
' background worker, and only a successful test saves with Live mode and closes. The test link
' uses the same worker. Its Boolean argument comes back as the result and decides whether to save
' and close or just report success. Failures are turned into indented text by CollectErrorInfo and
' shown in a message box.
Imports System.Text
Imports WellaBex.GCF

Public Class frmOutlookSyncSettings

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        If Me.optionConnectionLive.Checked Then
            ' True tells the completion handler to save with Live mode and close once the test
            ' passes; a failed test leaves the dialog open.
            RunCheckApiKey(True)
        ElseIf Me.optionConnectionOffline.Checked Then
            SaveAndClose(ServerConnectionMode.Offline)
        Else
            ' Neither option is checked, so the values are saved and the current connection mode
            ' is left as it was.
            SaveAndClose(Nothing)
        End If
    End Sub

    Private Sub SaveAndClose(mode As ServerConnectionMode?)
        If mode.HasValue Then
            ServerConnectivityDataProvider.CurrentConnectionMode = mode.Value
        End If
        ' CInt rounds the NumericUpDown's Decimal value to the nearest whole number.
        My.Settings.OutlookSyncCalendarBack = CInt(Me.numSyncBack.Value)
        My.Settings.OutlookSyncCalendarForward = CInt(Me.numSyncForward.Value)
        My.Settings.OutlookSyncIntervalMin = CInt(Me.numSyncInterval.Value)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        My.Settings.Save()
        Close()
    End Sub

    Private Sub frmOutlookSyncSettings_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.numSyncBack.Value = My.Settings.OutlookSyncCalendarBack
        Me.numSyncForward.Value = My.Settings.OutlookSyncCalendarForward
        Me.numSyncInterval.Value = My.Settings.OutlookSyncIntervalMin

        ' Any other mode leaves both options unchecked, so OK then saves without changing the
        ' mode.
        Select Case ServerConnectivityDataProvider.CurrentConnectionMode
            Case ServerConnectionMode.Offline
                Me.optionConnectionOffline.Checked = True
            Case ServerConnectionMode.Live
                Me.optionConnectionLive.Checked = True
        End Select

        ShowLastAnchor()
    End Sub

    Private Sub chkUseIncrementalSync_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkUseIncrementalSync.CheckedChanged
    End Sub

    Private Sub ShowLastAnchor()
        Dim anchor As DateTime = My.Settings.OutlookSyncAnchorValue
        ' The reset link stores 1 Jan 1900, so any year up to 1900 counts as no sync yet.
        If anchor.Year <= 1900 Then
            lblLastAnchor.Text = "(never)"
        Else
            lblLastAnchor.Text = My.Settings.OutlookSyncAnchorValue.ToLocalTime().ToString("g")
        End If
    End Sub

    Private Sub lblResetLastAnchor_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblResetLastAnchor.LinkClicked
        If MessageBox.Show(Me, "Reset last sync anchor?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.OK Then
            Return
        End If

        ' This matches the "(never)" threshold in ShowLastAnchor. It is saved right away and is
        ' not undone by Cancel.
        My.Settings.OutlookSyncAnchorValue = New Date(1900, 1, 1)
        My.Settings.Save()
        ShowLastAnchor()
    End Sub

    Private Sub lnkApiKeyCreate_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkApiKeyCreate.LinkClicked
        Try
            If String.IsNullOrEmpty(txtServerUrl.Text) Then
                txtServerUrl.Focus()
                Return
            End If

            Dim serverUri As Uri = Nothing
            If Uri.TryCreate(txtServerUrl.Text, UriKind.Absolute, serverUri) Then
                Using Process.Start(New Uri(serverUri, "admin/login").ToString())
                End Using
            Else
                txtServerUrl.Focus()
            End If
        Catch ex As Exception
            LogService.ShowEx(ex, "")
        End Try

    End Sub


    Private Shared Function GetErrorInfo(ex As Exception) As String
        Dim sb As New StringBuilder
        CollectErrorInfo(sb, String.Empty, ex)
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Each inner exception gets one more leading space. An AggregateException recurses into each
    ''' child with "--" added and then stops the walk. Example: Aggregate "A" holding X, whose inner
    ''' is Y, gives "A", "--X", "-- Y".
    ''' </summary>
    Private Shared Sub CollectErrorInfo(sb As StringBuilder, prefix As String, ex As Exception)
        While ex IsNot Nothing
            sb.Append(prefix)
            sb.AppendLine(ex.Message)

            Dim aggrEx As AggregateException = TryCast(ex, AggregateException)
            If aggrEx IsNot Nothing Then
                For Each eIn In aggrEx.InnerExceptions
                    CollectErrorInfo(sb, prefix & "--", eIn)
                Next
                ex = Nothing
                Exit While
            Else
                ex = ex.InnerException
                prefix &= " "
            End If
        End While
    End Sub

    Private Function TestApiKey() As Boolean
        Try
            Dim svc = GCF.ServiceMap.GetService(Of IOutlookSyncFormCallback)()
            svc.CreateSyncManager().TestConnection()
            Return True
        Catch ex As Exception
            LogService.Log(ex, "")
            MessageBox.Show(Me, GetErrorInfo(ex), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return False
    End Function

    Private Sub lnkApiKeyTest_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkApiKeyTest.LinkClicked
        RunCheckApiKey(False)
    End Sub

    Private Sub RunCheckApiKey(mode As Boolean)
        ' A request made while a test is running is ignored. OK and the test link stay disabled
        ' until the completion handler turns them back on.
        If Not bgTestConnection.IsBusy Then
            Me.cmdOk.Enabled = False
            Me.lnkApiKeyTest.Enabled = False
            bgTestConnection.RunWorkerAsync(mode)
        End If
    End Sub

    Private Sub optionConnectionLive_CheckedChanged(sender As Object, e As System.EventArgs) Handles optionConnectionLive.CheckedChanged
        Me.pnlConnectionOptionsLive.Enabled = Me.optionConnectionLive.Checked
        Me.pnlLiveOptions.Enabled = Me.optionConnectionLive.Checked
    End Sub

    Private Sub bgTestConnection_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgTestConnection.DoWork
        ' This runs on the worker thread, so an exception reaches the completion handler as
        ' e.Error. The argument is passed straight through as the result.
        Dim svc = GCF.ServiceMap.GetService(Of IOutlookSyncFormCallback)()
        svc.CreateSyncManager().TestConnection()
        e.Result = e.Argument
    End Sub

    Private Sub bgTestConnection_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgTestConnection.RunWorkerCompleted
        ' The form may be closed while the test is still running, so the handler stops before
        ' touching disposed controls.
        If Me.IsDisposed Then
            Return
        End If
        Me.cmdOk.Enabled = True
        Me.lnkApiKeyTest.Enabled = True

        If e.Error IsNot Nothing Then
            LogService.Log(e.Error, "")
            MessageBox.Show(Me, GetErrorInfo(e.Error), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' True came from OK and False from the test link, so only the OK path saves and closes.
        If CBool(e.Result) Then
            SaveAndClose(ServerConnectionMode.Live)
        Else
            MessageBox.Show(Me, "WellaBex API key has been verified", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub txtServerUrl_Validated(sender As Object, e As System.EventArgs) Handles txtServerUrl.Validated
        If String.IsNullOrEmpty(txtServerUrl.Text) Then
            ' An empty URL is refilled from the default setting when focus leaves the box.
            txtServerUrl.Text = My.Settings.DbServerUrlDefault
        End If
    End Sub
End Class
