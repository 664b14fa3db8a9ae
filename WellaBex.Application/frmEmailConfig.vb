' Edits the stored SMTP mail settings in a dialog, covering the send mode, server credentials, the
' mass-email connector and the minimum count for mass sending. OnLoad copies a loaded SmtpMailInfo
' into the controls, and the change handlers keep currentData.Mode and the mass-email fields in
' step with what the user picks, calling ShowControls to enable the matching panels. ValidateForm
' checks the fields and copies them back into currentData. Test and OK then hand currentData to
' BackgroundWorker1, which sends a test message and saves the settings only if the send succeeds.
' SmtpMode.Outlook is the exception: OK saves at once without any test send.
Imports WellaBex.BusinessLayer

Class frmEmailConfig
    ''' <summary>
    ''' The one settings object shared by the form and the background test; handlers change it
    ''' directly as the user edits.
    ''' </summary>
    Private currentData As SmtpMailInfo

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' Setting the controls below fires their change handlers, so currentData has to be loaded
        ' before any control is touched.
        currentData = SmtpMailInfo.Load()

        txtLogin.Text = currentData.AccountName
        txtEmail.Text = currentData.From
        txtPassword.Text = currentData.Password
        txtPort.Value = currentData.Port
        txtServer.Text = currentData.Server
        txtMailchimpApiKey.Text = currentData.MailChimpApiKey
        chkUseTLS.Checked = currentData.UseTls
        chkEnableMeetingRequests.Checked = currentData.EnableSendMeetingRequests

        ' The stored count is clamped into the control's range. For example, with Minimum 1 and a
        ' stored count of 0, the box shows 1 and the checkbox below stays unchecked.
        numMinMassEmails.Value = Math.Min(Math.Max(numMinMassEmails.Minimum, currentData.UseMassEmailCount), numMinMassEmails.Maximum)
        ' This comes after numMinMassEmails is set, because checking the box fires
        ' chkUseMassEmails_CheckedChanged, which reads the count back from that control.
        chkUseMassEmails.Checked = currentData.UseMassEmailCount > 0
        Select Case currentData.MassEmailConnectorMode
            Case ConnectorMode.MailChimp
                optionMassSendMailChimp.Checked = True
            Case ConnectorMode.Smtp
                optionMassSendSmtp.Checked = True
        End Select

        Select Case currentData.Mode
            Case SmtpMode.Smtp
                optionSMTP.Checked = True
            Case SmtpMode.Gmail
                optionGmail.Checked = True
            ' optionOutlook and optionLotusNotes both stand for SmtpMode.Outlook. The saved
            ' CustomEmailClientPath, which btnOk_Click writes, is the only thing that tells them
            ' apart.
            Case SmtpMode.Outlook
                If String.IsNullOrEmpty(OutlookRemoteManager.CustomEmailClientPath) Then
                    optionOutlook.Checked = True
                Else
                    optionLotusNotes.Checked = True
                End If
        End Select
    End Sub

    Private Sub optionOutlook_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionOutlook.CheckedChanged
        ' CheckedChanged fires on the button being unchecked as well, so only the newly checked
        ' option writes the mode. ShowControls runs for both events.
        If optionOutlook.Checked Then
            currentData.Mode = SmtpMode.Outlook
        End If
        ShowControls()
    End Sub

    Private Sub optionLotusNotes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionLotusNotes.CheckedChanged
        If optionLotusNotes.Checked Then
            currentData.Mode = SmtpMode.Outlook
        End If
        ShowControls()
    End Sub

    Private Sub optionGmail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionGmail.CheckedChanged
        If optionGmail.Checked Then
            currentData.Mode = SmtpMode.Gmail
        End If
        ShowControls()
    End Sub

    Private Sub optionSMTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionSMTP.CheckedChanged
        If optionSMTP.Checked Then
            currentData.Mode = SmtpMode.Smtp
        End If
        ShowControls()
    End Sub

    ''' <summary>
    ''' Enables the panels that fit currentData.Mode and the mass-email settings. In Gmail mode it
    ''' also fills in the fixed server values.
    ''' </summary>
    Private Sub ShowControls()
        ' SMTP fields stay editable in Outlook mode if mass email is on and uses a connector other
        ' than Outlook.
        Dim useMassEmailSMTP As Boolean = (currentData.MassEmailConnectorMode <> ConnectorMode.Outlook AndAlso currentData.UseMassEmailCount > 0)

        panelSmtpParameters.Enabled = currentData.Mode = SmtpMode.Smtp OrElse useMassEmailSMTP
        panelSmtpPassword.Enabled = currentData.Mode <> SmtpMode.Outlook
        chkEnableMeetingRequests.Enabled = currentData.Mode = SmtpMode.Outlook

        ' This runs on every switch into Gmail, including during OnLoad, so any server, port or
        ' login shown for Gmail is replaced here rather than taken from the saved settings.
        If currentData.Mode = SmtpMode.Gmail Then
            txtServer.Text = "smtp.gmail.com"
            txtPort.Value = 587
            chkUseTLS.Checked = True
            txtLogin.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Both test buttons run the same SMTP test send through BackgroundWorker1.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestSmtp.Click, cmdTestMailChimp.Click
        If Not ValidateForm() Then Return

        RunTest(False)
    End Sub

    ''' <summary>
    ''' Clicks are ignored while a send is running. The buttons stay disabled until
    ''' RunWorkerCompleted re-enables them, and _runCloseOnSuccess tells that handler whether to
    ''' close the dialog.
    ''' </summary>
    Private Sub RunTest(ByVal closeOnSuccess As Boolean)
        If Not BackgroundWorker1.IsBusy Then
            cmdTestSmtp.Enabled = False
            btnOk.Enabled = False
            _runCloseOnSuccess = closeOnSuccess
            BackgroundWorker1.RunWorkerAsync(currentData)
        End If
    End Sub

    Private Function ValidateForm() As Boolean
        ErrorProvider1.Clear()

        ' minimal validation.. given the lack of defaults and the guidance text the rest should be ok. 
        Dim returnValue As Boolean = True
        ' In Outlook mode nothing is checked and the function always returns True.
        If currentData.Mode <> SmtpMode.Outlook Then
            If String.IsNullOrEmpty(txtEmail.Text) OrElse (currentData.Mode = SmtpMode.Gmail AndAlso Not txtEmail.Text.Contains("@")) Then
                If currentData.Mode = SmtpMode.Gmail Then
                    ErrorProvider1.SetError(txtEmail, "Your full email address (including @gmail.com or @your_domain.com)")
                Else
                    ErrorProvider1.SetError(txtEmail, "Required value")
                End If

                returnValue = False
            End If
            If String.IsNullOrEmpty(txtPassword.Text) Then
                ErrorProvider1.SetError(txtPassword, "Required value")
                returnValue = False
            End If
            ' The server is only required while its panel is enabled, as ShowControls decides.
            If panelSmtpParameters.Enabled AndAlso String.IsNullOrEmpty(txtServer.Text) Then
                ErrorProvider1.SetError(txtServer, "Required value")
                returnValue = False
            End If

        End If

        ' Control values are copied into currentData even when validation fails, so a failed OK or
        ' Test still leaves the edits in the object.
        currentData.AccountName = txtLogin.Text
        currentData.From = txtEmail.Text
        currentData.Password = txtPassword.Text
        currentData.Port = CInt(txtPort.Value)
        currentData.Server = txtServer.Text
        currentData.UseTls = chkUseTLS.Checked
        currentData.MailChimpApiKey = txtMailchimpApiKey.Text
        currentData.EnableSendMeetingRequests = chkEnableMeetingRequests.Checked
        ' When the box is unchecked, the count is left at the 0 that
        ' chkUseMassEmails_CheckedChanged already wrote.
        If chkUseMassEmails.Checked Then currentData.UseMassEmailCount = CInt(numMinMassEmails.Value)

        Return returnValue
    End Function

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If Not ValidateForm() Then Return

        ' Outlook mode skips the test send and saves straight away. The client path is written
        ' after Save, and it decides which Outlook option OnLoad restores next time.
        If currentData.Mode = SmtpMode.Outlook Then
            currentData.Save()

            If currentData.Mode = SmtpMode.Outlook Then
                If optionLotusNotes.Checked Then
                    OutlookRemoteManager.CustomEmailClientPath = "LotusNotes\WellaBex.LotusNotes.exe"
                Else
                    If Not String.IsNullOrEmpty(OutlookRemoteManager.CustomEmailClientPath) Then
                        OutlookRemoteManager.CustomEmailClientPath = ""
                    End If
                End If
            End If

            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Else
            ' Other modes close only after a successful test send, and DoWork saves the settings.
            RunTest(True)
        End If
    End Sub

    ''' <summary>
    ''' Set by RunTest and read once the send completes: True for OK, False for Test.
    ''' </summary>
    Private _runCloseOnSuccess As Boolean

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Nothing is saved. A test send still running ends on its own, and its completion sees the
        ' form disposed.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' The worker can finish after Cancel has closed the form, and touching the controls at
        ' that point would fail.
        If IsDisposed Then Return

        cmdTestSmtp.Enabled = True
        btnOk.Enabled = True

        ' DoWork sets Result only in its Catch block, so Nothing means the send succeeded.
        If e.Result Is Nothing Then
            If _runCloseOnSuccess Then
                ' OK clicked, ok to close
                DialogResult = System.Windows.Forms.DialogResult.OK
                Close()
            Else
                ' test clicked, do not close
                WellaBexApp.ShowInfo(Me, "Test OK")
            End If
        Else ' failed
            WellaBexApp.ShowError(Me, e.Result.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread, so it uses only the settings passed in as the argument and never
    ''' touches the controls.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            Dim config As SmtpMailInfo = CType(e.Argument, SmtpMailInfo)

            Dim data As New EmailContactsModule
            data.Subject = "Test subject"
            data.BodyTemplate = "This is a test message"

            ' The Using block disposes both the client and the message, even when Send throws.
            Using client As System.Net.Mail.SmtpClient = config.CreateSmtpClient(), msg = data.CreateSmtpMessage(config.From)
                msg.From = New System.Net.Mail.MailAddress(config.From, config.From, System.Text.Encoding.UTF8)
                msg.BodyEncoding = System.Text.Encoding.UTF8
                msg.SubjectEncoding = System.Text.Encoding.UTF8
                client.Send(msg)
            End Using
            ' Reached only after Send returns, which is why a failed test never saves the
            ' settings.
            config.Save()
        Catch ex As Exception
            ' The error is logged and turned into a message string, which RunWorkerCompleted shows
            ' on the UI thread.
            Dim fault As New NotifyUserException("Unable to send test message", ex)
            Dim message As String = WellaBexApp.GetExceptionMessage(fault, True, ExceptionContext.Background)
            GCF.LogService.Log(message, "")
            e.Result = message
        End Try
    End Sub

    Private Sub cmdConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfigure.Click
        Using rm As New OutlookRemoteManager
            Call rm.ShowConfigurationScreen()
        End Using
    End Sub

    ''' <summary>
    ''' This also handles chkEnableMeetingRequests, and it recomputes the mass-email count from
    ''' chkUseMassEmails whichever box changed.
    ''' </summary>
    Private Sub chkUseMassEmails_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseMassEmails.CheckedChanged, chkEnableMeetingRequests.CheckedChanged
        If chkUseMassEmails.Checked Then
            currentData.UseMassEmailCount = CInt(numMinMassEmails.Value)
        Else
            currentData.UseMassEmailCount = 0
        End If
        ShowControls()
    End Sub

    Private Sub optionMassSendSmtp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionMassSendSmtp.CheckedChanged
        ' This does not call ShowControls, so the enabled state of panelSmtpParameters, which
        ' depends on this mode, updates on the next ShowControls call.
        currentData.MassEmailConnectorMode = ConnectorMode.Smtp
    End Sub

    Private Sub optionMassSendMailChimp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optionMassSendMailChimp.CheckedChanged
        currentData.MassEmailConnectorMode = ConnectorMode.MailChimp
    End Sub

    Private Sub txtMailchimpApiKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMailchimpApiKey.TextChanged
        ' This also runs when OnLoad fills in a stored key, so the MailChimp test button matches
        ' the loaded key.
        cmdTestMailChimp.Enabled = Not String.IsNullOrWhiteSpace(txtMailchimpApiKey.Text)
    End Sub
End Class
