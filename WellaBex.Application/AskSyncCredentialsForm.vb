Imports System.ComponentModel
Imports WellaBex.BusinessLayer
Imports WellaBex.LocalDb
Imports WellaBex.Wcf.ServiceContracts

''' <summary>
''' Form used to request different synchronization credentials after the server rejected the current ones.
''' </summary>
''' <remarks></remarks>
Public Class AskSyncCredentialsForm
    Private Shared Instance As AskSyncCredentialsForm

    ''' <summary>
    ''' Shows an instance of this form, used to synchronize using different username and password, used to be called when
    ''' sync attempt failed due to invalid credentials or missing (new) password
    ''' </summary>
    ''' <param name="lastException">Exception which occured</param>
    ''' <remarks>Called when the main screen's sync status panel, showing such a failure, is double-clicked</remarks>
    Public Shared Sub CreateAndDisplay(lastException As Exception)
        ' A disposed instance is dropped so a closed dialog is recreated. While one is open,
        ' further calls do nothing and never show a second dialog.
        If Instance IsNot Nothing AndAlso Instance.IsDisposed Then
            Instance = Nothing
        End If

        If Instance Is Nothing Then
            Instance = New AskSyncCredentialsForm
            Dim db = LocalDatabase.Current
            If db IsNot Nothing Then
                Instance.Credentials.UserName = db.UserName
            End If

            'Center on screen so the form is positioned correctly when shown after an exception
            Instance.StartPosition = FormStartPosition.CenterScreen
            Instance.Show(WellaBexApp.MainForm)

        End If

    End Sub

    <Serializable()> _
    Public Structure LoginArgs
        Public Username As String
        Public Password As IUserPassword
        Public LocalDb As LocalDatabase
    End Structure

    Private lastArgs As LoginArgs


    ''' <summary>
    ''' Runs login on the server using entered username and password. If login succeeds, runs full synchronization.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Dim db = LocalDatabase.Current
        ' With no open local database there is nothing to log into.
        If db Is Nothing Then Me.Close() : Exit Sub

        Dim args As New LoginArgs
        args.Password = Credentials.Password
        args.Username = Credentials.UserName

        If String.IsNullOrEmpty(args.Username) Then
            Credentials.txtUserName.Focus()
            WellaBexApp.Show(Me, "Enter username", Me.Text)
            Exit Sub
        End If

        If String.IsNullOrEmpty(args.Password.Plain) Then
            Credentials.txtPassword.Focus()
            WellaBexApp.Show(Me, "Enter password", Me.Text)
            Exit Sub
        End If

        ' Together with the disabled button, this prevents a second check while one is still
        ' running.
        If Not bgCheck.IsBusy Then
            btnOk.Enabled = False
            args.LocalDb = db

            ' The new credentials go onto the database before the check. Only a successful login
            ' persists them, through UpdateAndPersist in the worker.
            db.SetServerConnectInfo(args.Username, args.Password)

            ' Kept for the completion handler, since e.Result carries only the login result.
            lastArgs = args
            bgCheck.RunWorkerAsync(args)
        End If

    End Sub

    Private Sub bgCheck_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgCheck.DoWork

        ' This runs off the UI thread, so it reads only the passed arguments and no controls.
        Dim args = DirectCast(e.Argument, LoginArgs)
        Dim localDbSettings = ConnectionManager.GetLocalDatabaseSettings(True)
        If localDbSettings Is Nothing Then localDbSettings = New LocalDbInfo

        localDbSettings.ServerInfo = args.LocalDb.ServerDbInfo

        Using svc As New ServiceManager(Of IClientDataService)(localDbSettings, Nothing, WellaBexApp.CreateServerManagerInitParameters(True))
            Dim loginRes = svc.FullLogin(True)
            If loginRes.Success Then
                args.LocalDb.UpdateAndPersist()
                ConnectionManager.AcceptedServerInfo = args.LocalDb.ServerDbInfo
            End If

            e.Result = loginRes
        End Using

    End Sub

    Private Sub bgCheck_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgCheck.RunWorkerCompleted
        ' The worker can finish after the dialog was closed. Touching the controls then would
        ' fail.
        If IsDisposed Then Exit Sub

        Dim db = Me.lastArgs.LocalDb
        If db Is Nothing Then Me.Close() : Exit Sub

        ' Re-enabled on every outcome so the user can correct the input and retry.
        btnOk.Enabled = True

        If e.Error IsNot Nothing Then
            WellaBexApp.ShowEx(e.Error)
        Else
            Dim loginRes = DirectCast(e.Result, LoginResult)
            If Not loginRes.Success Then

                Dim reason = loginRes.ErrorCode
                ' The server may return no error code. The generic text keeps the message from
                ' being empty.
                If String.IsNullOrEmpty(reason) Then reason = "Login Failed"
                WellaBexApp.ShowErrorWithTechnicalInfo(Me, reason, loginRes.ErrorDescription)

            Else

                Me.Close()
                WellaBexApp.MainForm.Synchronize(ClaritySyncMode.Normal, False)

            End If
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
