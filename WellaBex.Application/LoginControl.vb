' A login and setup control that gathers a local database name, a server URL, a server database
' name and user credentials, then either opens an existing local database or creates a new one
' tied to a server account. Init decides the mode: when the named local database already exists,
' it loads that database's stored settings and locks the server fields; otherwise the control is
' in creation mode. TestConnection is the main entry point. It unlocks the local database through
' TryExpandServer, checks required fields, and logs in to the server through TestServer, which
' records the returned server info in dbInfo. When a database must be made, it uses the nested
' CreateDbWorker and its ICreateDbHandler strategies to back up or remove, create, register,
' synchronize and open it. The shared state is isLocked (read through LockedValues and _createDb),
' dbInfo and _localDatabaseDbName, so Init should run before TestConnection for an existing
' database to be opened rather than recreated.
Imports WellaBex.BusinessLayer.ConnectionManager
Imports WellaBex.BusinessLayer
Imports System.ServiceModel
Imports System.ServiceModel.Security
Imports WellaBex.BusinessLayer.Services
Imports System.Linq
Imports WellaBex.BusinessLayer.SyncHelper
Imports WellaBex.Wcf.Interface
Imports GCF
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.BusinessLayer.Constants
Imports WellaBex.LocalDb
Imports WellaBex.LocalDb.Extensions
Imports Microsoft.Win32



Partial Public Class LoginControl
    ''' <summary>
    ''' Backing field of LockedValues: true once Init found an existing local database, which
    ''' switches the control from creation mode to open mode.
    ''' </summary>
    Private isLocked As Boolean
    ''' <summary>
    ''' Read by ExpandServer and CollapseServer so the group, separator and form heights change only
    ''' on a real state change and never twice in a row.
    ''' </summary>
    Public isCollapsed As Boolean = False
    ''' <summary>
    ''' The local database passed to Init, replaced by the target after a successful creation;
    ''' ResolveLocalDbFromName falls back to it when the name box is disabled.
    ''' </summary>
    Private _localDatabaseDbName As DbName

#Region "Configuration Properties"
    ''' <summary>
    ''' Hidden from designer serialization so values set at run time are not written into form code;
    ''' the value lives in the Credentials child control.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property UserName() As String
        Get
            Return Credentials.UserName
        End Get
        Set(ByVal value As String)
            Credentials.UserName = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property LocalDatabaseName() As String
        Get
            Return txtLocalDatabaseName.Text
        End Get
        Set(ByVal value As String)
            txtLocalDatabaseName.Text = value
        End Set
    End Property


    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Password() As WellaBex.BusinessLayer.UserPassword
        Get
            Return Credentials.Password
        End Get
        Set(ByVal value As WellaBex.BusinessLayer.UserPassword)
            Credentials.Password = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this also enables or disables the whole server group box, so in open mode the server
    ''' URL and database name cannot be edited.
    ''' </summary>
    Private Property LockedValues() As Boolean
        Get
            Return isLocked
        End Get
        Set(ByVal value As Boolean)
            Me.isLocked = value
            Me.gbServer.Enabled = Not isLocked
        End Set
    End Property


    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Database() As String
        Get
            ' The getter trims but the setter stores text as given, so a box holding " main "
            ' reads back as "main".
            Return txtDatabaseName.Text.Trim()
        End Get
        Set(ByVal value As String)
            txtDatabaseName.Text = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Server() As String
        Get
            Return txtServerName.Text.Trim()
        End Get
        Set(ByVal value As String)
            txtServerName.Text = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Grows the server group by 128, the separator by 10 and the parent form by their sum, 138,
    ''' only when collapsed, then restores the framed look and tab stops.
    ''' </summary>
    Public Sub ExpandServer()
        If isCollapsed Then
            gbServer.Height += 128
            gbSeparator.Height += 10
            ParentForm.Height += 138
        End If

        gbServer.FrameStyle = Janus.Windows.EditControls.FrameStyle.FixedSingle
        gbServer.Text = "Server Database"
        btnHideServer.ImageIndex = 1
        txtServerName.TabStop = True
        txtDatabaseName.TabStop = True
        isCollapsed = False
    End Sub

    ''' <summary>
    ''' Mirror of ExpandServer, shrinking by the same 128, 10 and 138 only when expanded, so the two
    ''' calls keep the layout balanced.
    ''' </summary>
    Public Sub CollapseServer()

        If Not isCollapsed Then
            gbServer.Height -= 128
            gbSeparator.Height -= 10
            ParentForm.Height -= 138
        End If

        gbServer.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        If Not String.IsNullOrEmpty(txtServerName.Text) AndAlso Not String.IsNullOrEmpty(txtDatabaseName.Text) Then
            gbServer.Text = String.Format("{0} ({1}, {2})", txtLocalDatabaseName.Text, txtDatabaseName.Text, txtServerName.Text)
        Else
            gbServer.Text = txtLocalDatabaseName.Text
        End If

        btnHideServer.ImageIndex = 0
        txtServerName.TabStop = False
        txtDatabaseName.TabStop = False
        isCollapsed = True

    End Sub

    ''' <summary>
    ''' Toggles between the two layouts based on isCollapsed.
    ''' </summary>
    Private Sub btnHideServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHideServer.Click
        If isCollapsed Then
            ExpandServer()
        Else
            CollapseServer()
        End If
    End Sub

    ''' <summary>
    ''' In open mode, loads the stored settings file at DbPath(value) to fill every field, then
    ''' moves focus to the password because the user name is already known.
    ''' </summary>
    Public Sub Init(ByVal value As DbName)
        _localDatabaseDbName = value
        If WellaBexApp.DbLoaderFactory.Exists(value) Then
            LockedValues = True
            Dim localDb = LocalDatabase.Load(DbPath(value))
            Me.txtLocalDatabaseName.Text = localDb.LocalDbName
            Me.txtServerName.Text = localDb.ServerUrl
            Me.UserName = localDb.UserName
            Me.txtDatabaseName.Text = localDb.ServerDbName
            Me.SetFocus(FocusMode.Password)
        Else
            ' An unknown database leaves the fields editable, which makes TestConnection create a
            ' database.
            LockedValues = False
        End If
    End Sub

    ''' <summary>
    ''' Used when the user name must stay fixed, for example when reconnecting as the same account.
    ''' </summary>
    Friend Sub SetUserReadOnly()
        Me.Credentials.txtUserName.ReadOnly = True
    End Sub

    Friend Sub SetFocus(ByVal mode As FocusMode)
        Select Case mode
            Case FocusMode.Password
                Me.Credentials.txtPassword.Focus()
            Case FocusMode.Username
                Me.Credentials.txtUserName.Focus()
            Case Else
                ' Any value outside the two enum members is rejected rather than ignored.
                Throw New NotSupportedException(mode.ToString())
        End Select
    End Sub

   

    ''' <summary>
    ''' With the name box enabled, builds a DbName from the typed name and lets the loader factory
    ''' resolve it against its file path; with the box disabled, returns the name from Init, which
    ''' is Nothing if Init never ran.
    ''' </summary>
    Public Function ResolveLocalDbFromName() As DbName
        If Me.txtLocalDatabaseName.Enabled Then
            Dim info As DbName = New DbName With {
                .Name = LocalDatabaseName
        }

            Dim localPath = ConnectionManager.DbPath(info)
            Return WellaBexApp.DbLoaderFactory.Resolve(info, localPath)
        Else
            Return _localDatabaseDbName
        End If
    End Function

    ''' <summary>
    ''' Set after TryExpandServer has read the local settings once, so later calls return early
    ''' instead of reading them again.
    ''' </summary>
    Private serverExpanded As Boolean = False

    ''' <summary>
    ''' Starts the local database engine behind a wait dialog (a first start can take a while), before the local
    ''' database is read.
    ''' </summary>
    Private Sub StartEngineUI()
        ActionHelper.ShowWaitAndRun("Starting the local database engine...", Me.ParentForm, New Action(AddressOf DatabaseHelperInstance.DbEngineHandler.StartEngine))
    End Sub

    ''' <summary>
    ''' Always starts the local engine first. In open mode, reads the existing local database's
    ''' settings with the entered credentials and copies the server address, database and user into
    ''' the fields. Returns False after telling the user when that fails. In creation mode, returns
    ''' True without reading anything.
    ''' </summary>
    Private Function TryExpandServer() As Boolean

        StartEngineUI()
        If LockedValues Then
            If serverExpanded Then
                Return True
            End If
            Dim localInfo As LocalDbInfo
            Dim errorMsg As String = Nothing
            Try
                ' ApplicationException and NotifyUserException are shown and end the attempt at
                ' once; SQL connection errors and any other exception fall through to the generic
                ' failure message below, with their text as technical details.
                localInfo = GetLocalDatabaseSettings(ResolveLocalDbFromName(), UserName, Password, True, False)
            Catch appException As ApplicationException
                WellaBexApp.Show(appException.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Catch notifyUserException As NotifyUserException
                WellaBexApp.ShowEx(notifyUserException)
                Return False
            Catch ex As SqlConnectionException
                errorMsg = ex.Message & Environment.NewLine & Environment.NewLine & ex.ConnectionString
                localInfo = Nothing
            Catch exception As Exception
                errorMsg = exception.Message
                LogService.Log(exception, "Incorrect password")
                localInfo = Nothing
            End Try

            ' Settings without a server user count as a failed login or a non-WellaBex database.
            If localInfo Is Nothing OrElse localInfo.ServerInfo Is Nothing OrElse String.IsNullOrEmpty(localInfo.ServerInfo.User) Then
                Const message As String = "Incorrect user name or password, or selected database is not WellaBex database"
                WellaBexApp.ShowErrorWithTechnicalInfo(message, "Local Database login failed", errorMsg)
                Return False
            End If

            Me.Server = localInfo.ServerInfo.Server
            Me.Database = localInfo.ServerInfo.Database
            ' A user name already typed is kept; only an empty box takes the stored one, and an
            ' empty stored server falls back to the default server URL setting.
            If String.IsNullOrEmpty(UserName) Then
                Me.UserName = localInfo.ServerInfo.User
            End If
            If String.IsNullOrEmpty(Server) Then
                Me.Server = My.Settings.DefaultServerUrl
            End If
            Me.serverExpanded = True
            ' Collapsing after filling the fields makes the group caption show the local, database
            ' and server summary.
            CollapseServer()
        End If

        Return True
    End Function

    

    ''' <summary>
    ''' In open mode, first checks the local database; the server test then always runs, and its
    ''' first argument is True when no connection exists, which makes TestServer skip reading the
    ''' current local settings.
    ''' </summary>
    Private Sub btnTestConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestConnection.Click
        If LockedValues Then
            If TryExpandServer() Then
                WellaBexApp.Show("Connection to local database successful", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        End If
        If TestServer(Not ConnectionManager.IsConnection(), WellaBexApp.CreateServerManagerInitParameters(True)) IsNot Nothing Then
            WellaBexApp.Show("Connection to the server successful", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' True only when the last TestServer call stored server info; TestServer clears dbInfo before
    ''' each attempt.
    ''' </summary>
    Public ReadOnly Property ConnectionTested As Boolean
        Get
            Return dbInfo IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Creation mode is simply the unlocked state set by Init.
    ''' </summary>
    Private ReadOnly Property _createDb As Boolean
        Get
            Return Not LockedValues
        End Get
    End Property

    ''' <summary>
    ''' Check input and test local and server connections
    ''' </summary>
    ''' <returns>True if sever connection is tested</returns>
    ''' <remarks></remarks>
    Public Function TestConnection() As Boolean

        Try
            If Not TryExpandServer() Then
                Return False
            End If

            ' When _serverOptions is False, empty server fields are not checked here, though
            ' TestServer still checks them if it runs.
            If _serverOptions Then
                If String.IsNullOrEmpty(Me.Server) Then
                    WellaBexApp.Show("Server name cannot be empty.", WellaBex.Application.WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return False
                End If

                If String.IsNullOrEmpty(Me.Database) Then
                    WellaBexApp.Show("Database name cannot be empty.", WellaBex.Application.WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return False
                End If
            End If

            If String.IsNullOrEmpty(Me.txtLocalDatabaseName.Text) Then
                WellaBexApp.Show("Local database name cannot be empty.", WellaBex.Application.WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Return False
            End If

            Dim targetDb = ResolveLocalDbFromName()
            ' CurrentLocalDb is the database now in use, so helper.SameDb tells whether the target
            ' differs from it.
            Dim helper = New CreateDbWorker(targetDb, _createDb, ServerLogonCredentials)
            helper.CurrentLocalDb = _localDatabaseDbName
            Dim dbFactory = helper.DbFactory

            ' canceled records that the user refused to overwrite an existing database; it changes
            ' the fourth argument of the settings read after the loop body.
            Dim canceled As Boolean = False
            Dim localDatabaseCreated As Boolean = False
            Dim serverPassword = helper.ServerCredentials.Password
            ' Up to six passes (0 to 5). The first pass backs up an existing database, later
            ' passes remove it instead, and a failed creation retries until pass 5, when it gives
            ' up.
            For i As Integer = 0 To 5
                ' The creation branch runs when the target is not the database in use or when in
                ' creation mode; otherwise the pass goes straight to reading the settings.
                If Not helper.SameDb OrElse _createDb Then

                    ' A missing target always means creation. An existing one needs
                    ' CanCreateNewDatabase and, when _askOverwrite is set, a Yes answer; with
                    ' _askOverwrite off, the existing database is kept and opened.
                    Dim createNewDb = Not dbFactory.Exists(targetDb)
                    If Not createNewDb Then
                        If Not dbFactory.CanCreateNewDatabase Then
                            WellaBexApp.Show("Current settings prevent creating new database", MessageBoxIcon.Error)
                            Return False
                        End If
                        If _askOverwrite Then
                            createNewDb = (WellaBexApp.Show("Database with same name already exists." & Environment.NewLine & "Do you want overwrite existing database?", WellaBexApp.MessageCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
                            If Not createNewDb Then
                                canceled = True
                            End If
                        End If
                    End If

                    'create new database or overwrite existing one
                    If createNewDb Then
                        If Not dbFactory.CanCreateNewDatabase Then
                            WellaBexApp.Show("Current settings prevent creating new database", MessageBoxIcon.Error)
                            Return False
                        End If

                        'check connection
                        If TestServer(True, WellaBexApp.CreateServerManagerInitParameters(True)) Is Nothing Then
                            Return False
                        End If

                        'close application
                        WellaBexApp.MainForm.CloseDatabase()

                        'hide wizard form
                        Me.ParentForm.Hide()

                        ' helper.MakeBackup sets helper.BackupMade, which later decides whether to
                        ' restore or remove the backup.
                        If i = 0 Then
                            ActionHelper.ShowWaitAndRun("Backing up current database", ParentForm, New Action(AddressOf helper.MakeBackup))
                        Else
                            ActionHelper.ShowWaitAndRun("Removing existing database", ParentForm, New Action(AddressOf helper.RemoveExistingDb))
                        End If

                        'create local database
                        Dim createdDb = False

                        ' Handlers are tried in order, building from scratch first and then from a
                        ' model; the first one that returns True stops the search, and the lazy
                        ' iterator builds the model handler only when it is reached.
                        For Each handler In helper.GetCreateDbHandlers()
                            createdDb = ActionHelper.ShowWaitAndRun(handler.Caption, Me.ParentForm, New Func(Of Boolean)(AddressOf handler.CreateDb))
                            If createdDb Then Exit For
                        Next

                        ' On a failed creation before pass 5, Continue For starts the next pass,
                        ' which checks everything again and removes the existing database instead
                        ' of backing it up.
                        If Not createdDb Then
                            If i >= 5 Then
                                WellaBexApp.Show("Cannot create local database", MessageBoxIcon.Error)
                                Return False
                            End If
                            Continue For
                        End If

                        ' Pointing both the control and the helper at the target makes SameDb true
                        ' for any later pass.
                        _localDatabaseDbName = targetDb
                        helper.CurrentLocalDb = targetDb

                        'update UserSettings to switch to new DB
                        Dim ldi = New LocalDbInfo With {
                            .ClientCredentials = New LogOnCredentials() With {.Password = helper.ServerCredentials.Password},
                            .ServerInfo = Me.dbInfo,
                            .DbName = targetDb
                        }

                        ' Order matters: settings go into the new database, the app instance takes
                        ' them, the choice is saved, then the database helper is refreshed so
                        ' later reads hit the new database.
                        InsertLocalDatabaseSettings(ldi)
                        Instance.LocalDbInfo = ldi
                        BusinessLayer.Settings.SetLocalDatabase(targetDb)
                        Instance.UpdateDatabaseHelper()

                        ' An existing attachments folder is emptied by deleting it recursively and
                        ' recreating it; errors are ignored so a locked file cannot abort a
                        ' creation that already succeeded.
                        Dim attachmentsRootFolder = LocalDatabase.Current.AttachmentsRootPath
                        If attachmentsRootFolder.Exists Then
                            Try
                                attachmentsRootFolder.Delete(True)
                            Catch

                            End Try
                            Try
                                attachmentsRootFolder.Create()
                            Catch

                            End Try
                        End If
                        localDatabaseCreated = True
                        WellaBexApp.UpgradeDatabaseOnCreation()
                    End If
                End If

                ' Reads the target's settings with the entered user name and the server password;
                ' the fourth argument is False only in creation mode when the user did not cancel
                ' the overwrite.
                Dim settingsInfo = GetLocalDatabaseSettings(targetDb, Me.UserName, serverPassword, Not (_createDb AndAlso Not canceled), _createDb)
                ' Missing settings are logged. The method stops with a message if the control's
                ' Created property is False or this is pass 2 or later; otherwise the whole loop
                ' body runs again.
                If settingsInfo Is Nothing OrElse settingsInfo.ServerInfo Is Nothing Then
                    LogService.Log(New Exception(String.Format("Cannot open newly created database: '{0}'", targetDb.ToString())), "")
                    If Not Me.Created Or i >= 2 Then
                        WellaBexApp.Show("Current login don't have rights for this local database." & Environment.NewLine & "Please try another login or create new database.", _
                          "Local Database login failed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If

                ElseIf Not _createDb AndAlso String.IsNullOrEmpty(settingsInfo.ServerInfo.User) Then
                    WellaBexApp.Show("Invalid user name." & Environment.NewLine & "Please try another login or create new database.", "Local Database login failed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                Else
                    ' Success stores the settings on the app instance and leaves the retry loop.
                    Instance.LocalDbInfo = settingsInfo
                    Exit For
                End If
            Next
            ' Repeated here so the path that skipped creation also switches to and refreshes the
            ' target database.
            BusinessLayer.Settings.SetLocalDatabase(targetDb)
            Instance.UpdateDatabaseHelper()

            ParentForm.Hide()
            ' A new database gets an exclusive full sync. If the current user is then absent, the
            ' engine is stopped, the database is deleted, any backup is restored, and BackupMade
            ' is cleared so the restored files are not removed as a backup; errors in this cleanup
            ' are only logged.
            If localDatabaseCreated Then
                My.Settings.SyncUploadOnly = False
                WellaBexApp.MainForm.Synchronize(ClaritySyncMode.ForceExclusive, True)
                If User.FindUser(UserName) Is Nothing Then 'sync failed to upload current user, it means that current database is inconsistent
                    Try
                        DatabaseHelperInstance.DbEngineHandler.StopEngine()
                        If dbFactory.Exists(targetDb) Then
                            LogService.LogInformation("Sync failed as user {0} not found: removing database {1}", UserName, targetDb.ToString())
                            dbFactory.Delete(targetDb)
                        End If
                        If helper.BackupMade AndAlso dbFactory.RestoreFromBackup(targetDb) Then
                            LogService.LogInformation("Database {0} restored from backup", targetDb.ToString())
                            helper.BackupMade = False
                        End If
                    Catch exception As Exception
                        LogService.Log(exception, targetDb.ToString())
                    End Try
                    WellaBexApp.Show("Synchronization failed. You need to recreate database now.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
                WellaBexApp.RunActualizeReports()
            Else
                ' An opened existing database is only upgraded, not synchronized here.
                WellaBexApp.UpgradeDatabase(True)
            End If
            ' The backup is removed only on success, after sync or upgrade has finished.
            If helper.BackupMade Then
                ActionHelper.ShowWaitAndRun("Removing backup", ParentForm, New Action(AddressOf helper.RemoveBackup))
            End If
            WellaBexApp.HostOpen()
            Return True
        Catch ex As DllNotFoundException
            LogService.ShowEx(ex, "Unable to test local connection", True)
            Return False
        End Try
    End Function


#Region "Local COM object utilities"
    Partial Public Class CreateDbWorker

        ''' <summary>
        ''' The target fixed at construction, unlike CurrentLocalDb, which the caller may change;
        ''' handlers read this one.
        ''' </summary>
        Public ReadOnly Property TargetLocalDb As DbName
            Get
                Return localDatabaseDbName
            End Get
        End Property

        Private ReadOnly localDatabaseDbName As DbName

        Private created As Boolean = False
        Private ReadOnly _serverCredentials As LogOnCredentials
        Private ReadOnly _dbFactory As DataLayer.IDbLoaderFactory

        Public Sub New(ByVal dbName As DbName, ByVal createDb As Boolean, ByVal serverCredentials As LogOnCredentials)
            Me.localDatabaseDbName = dbName
            ' The loader factory is chosen for the target database, and every existence, delete,
            ' backup and copy call in the worker goes through it.
            _dbFactory = DataLayer.DatabaseHelper.DbFactory.GetFactory(localDatabaseDbName)

            Me._createDb = createDb
            Me._serverCredentials = serverCredentials
        End Sub

        Public ReadOnly Property ServerCredentials As LogOnCredentials
            Get
                Return _serverCredentials
            End Get
        End Property

        Public ReadOnly Property DbFactory As DataLayer.IDbLoaderFactory
            Get
                Return _dbFactory
            End Get
        End Property

        Public Property BackupMade As Boolean
        Private ReadOnly _createDb As Boolean

        ''' <summary>
        ''' Note the two similar names: localDatabaseDbName is the read-only target, while
        ''' _localDatabaseDbName holds the database currently in use.
        ''' </summary>
        Private _localDatabaseDbName As DbName
        Public Property CurrentLocalDb As DbName
            Get
                Return _localDatabaseDbName
            End Get
            Set(value As DbName)
                _localDatabaseDbName = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the factory's own sameness test rather than object equality.
        ''' </summary>
        Public ReadOnly Property SameDb As Boolean
            Get
                Return _dbFactory.IsSame(localDatabaseDbName, _localDatabaseDbName)
            End Get
        End Property

        ''' <summary>
        ''' Records whether the move to a backup succeeded; TestConnection restores or removes the
        ''' backup based on this flag.
        ''' </summary>
        Public Sub MakeBackup()
            Me.BackupMade = MoveDbToBackupAndDelete(localDatabaseDbName)
        End Sub

        ''' <summary>
        ''' Does nothing unless the factory allows deletion and the target exists; the engine is
        ''' stopped before the delete.
        ''' </summary>
        Public Sub RemoveExistingDb()
            If DbFactory.AllowDelete AndAlso DbFactory.Exists(localDatabaseDbName) Then
                DatabaseHelperInstance.DbEngineHandler.StopEngine()
                DbFactory.Delete(localDatabaseDbName)
            End If
        End Sub

       
        ''' <summary>
        ''' This is a lazy iterator: each handler is built only when the caller asks for the next
        ''' one. The model folder is the DistributionDbPath registry value that Handlers reads too.
        ''' </summary>
        Public Iterator Function GetCreateDbHandlers() As IEnumerable(Of ICreateDbHandler)
            Yield New CreateDbFromScratch(Me)
            Yield New CreateDbFromModel(CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\WellaBex\ClarityDb1", "DistributionDbPath", Nothing)), Me)
        End Function

        ''' <summary>
        ''' Failures are logged, not thrown, so a leftover backup cannot fail a login that has
        ''' already completed.
        ''' </summary>
        Public Sub RemoveBackup()
            Try
                DbFactory.RemoveBackup(localDatabaseDbName)
            Catch ex As Exception
                LogService.Log(ex, localDatabaseDbName.ToString())
            End Try

        End Sub
    End Class
#End Region


    ''' <summary>
    ''' Builds a new credentials object from the current field values on each read.
    ''' </summary>
    Private ReadOnly Property ServerLogonCredentials As LogOnCredentials
        Get
            Return New LogOnCredentials With {
                .Server = Server,
                .Database = Database,
                .User = UserName,
                .Password = Password
            }
        End Get
    End Property

    ''' <summary>
    ''' Clears dbInfo, checks the URL, server database, user and password in that order, and focuses
    ''' the first bad field. It then builds a LocalDbInfo, starting from the current local settings
    ''' unless createNewDb is set, logs in under a wait dialog and stores the returned server info
    ''' in the field. It returns the LocalDbInfo on success, or Nothing after a message.
    ''' </summary>
    Private Function TestServer(ByVal createNewDb As Boolean, ByVal connectionParameters As ServiceManagerInitParameters) As LocalDbInfo
        dbInfo = Nothing
        Try
            Try
                Me.UseWaitCursor = True

                Dim serverUri As Uri = Nothing
                ' An empty or unparsable server value leaves serverUri as Nothing, because the Uri
                ' constructor throws on relative or malformed text and that is swallowed.
                Try
                    If Not String.IsNullOrEmpty(Server) Then
                        serverUri = New Uri(Server)
                    End If
                Catch
                End Try
                If serverUri Is Nothing Then
                    EnableServerName()
                    WellaBexApp.Show(String.Format("Please specify valid uri of the server: for example, {0}", My.Settings.DefaultServerUrl), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.txtServerName.Focus()
                    Return Nothing
                End If

                If String.IsNullOrEmpty(Me.Database) Then
                    WellaBexApp.Show("Please specify name of server database", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.txtDatabaseName.Focus()
                    Return Nothing
                End If

                If String.IsNullOrEmpty(Me.UserName) Then
                    WellaBexApp.Show("Please enter user name", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    SetFocus(FocusMode.Username)
                    Return Nothing
                End If
                Dim enteredPassword = Me.Password
                If String.IsNullOrEmpty(enteredPassword.Plain) Then
                    WellaBexApp.Show("Please enter password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    SetFocus(FocusMode.Password)
                    Return Nothing
                End If

                ' This local dbInfo shadows the field; Me.dbInfo below refers to the field.
                Dim dbInfo = New LocalDbInfo()
                If Not createNewDb Then
                    dbInfo = GetLocalDatabaseSettings()
                End If
                If dbInfo Is Nothing Then
                    dbInfo = New LocalDbInfo()
                End If
                If dbInfo.ServerInfo Is Nothing Then
                    dbInfo.ServerInfo = New ServerDbInfo()
                End If
                If createNewDb Then
                    ' Only a new database gets the supported custom fields mode; an existing one
                    ' keeps its stored mode.
                    dbInfo.ServerInfo.CustomFieldsMode = ConnectionManager.CustomFieldsModeSupported
                End If

                dbInfo.ServerInfo.ServerCredentials = New LogOnCredentials With {
                    .Server = Server,
                    .Database = Database,
                    .User = UserName,
                    .Password = Password
                }

                Dim loginResponse As SyncLoginResult = _
                    ActionHelper.ShowWaitAndRun("Logging to Wellabex cloud", Me.ParentForm, Function() TryLogin(dbInfo, connectionParameters))
                ' The field gets the login's server info, so ConnectionTested reflects this
                ' attempt alone.
                Me.dbInfo = loginResponse.Dbuid

                If ConnectionTested Then
                    Return dbInfo
                End If


                ' Falls back to a generic text when the server sends no error description; the
                ' error code, if any, goes into the technical details.
                Dim message As String = "Login to the server failed."
                If Not String.IsNullOrEmpty(loginResponse.LoginResult.ErrorDescription) Then
                    message = loginResponse.LoginResult.ErrorDescription
                End If
                Dim errorCodeDescription As String = ""
                If Not String.IsNullOrEmpty(loginResponse.LoginResult.ErrorCode) Then
                    errorCodeDescription = "Server error code: " & loginResponse.LoginResult.ErrorCode
                End If
                WellaBexApp.ShowErrorWithTechnicalInfo(message, errorCodeDescription)

                Return Nothing

            Catch ex As EndpointNotFoundException
                LogService.Log(ex, "Server unavailable.")
                WellaBexApp.ShowErrorWithTechnicalInfo("Server unavailable.", ex)
            Catch ex As Net.WebException
                LogService.Log(ex, "Server unavailable.")
                WellaBexApp.ShowErrorWithTechnicalInfo("Server unavailable.", ex)
            Catch ex As MessageSecurityException
                LogService.Log(ex, "Invalid log in credentials")
                LogService.ShowEx(ex, "Invalid log in credentials", True)
            Catch ex As Exception
                WellaBexApp.ShowEx(ex)
            End Try
            Return Nothing
        Finally
            Me.UseWaitCursor = False
        End Try


    End Function

    Private Sub gbServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gbServer.Click

    End Sub


    ''' <summary>
    ''' Finds the first character that is not valid in a file name, selects it and reports it with
    ''' its zero-based index, so "ab:c" reports ':' at position 2; cancelling keeps focus in the
    ''' box.
    ''' </summary>
    Private Sub txtLocalDatabaseName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtLocalDatabaseName.Validating
        If Not e.Cancel AndAlso Not String.IsNullOrEmpty(Me.txtLocalDatabaseName.Text) Then

            Dim index As Integer = Me.txtLocalDatabaseName.Text.IndexOfAny(IO.Path.GetInvalidFileNameChars())
            If index >= 0 Then
                With Me.txtLocalDatabaseName
                    .SelectionStart = index
                    .SelectionLength = 1
                End With
                WellaBexApp.Show(String.Format("Invalid symbol {0} at position {1}", Me.txtLocalDatabaseName.Text(index), index), MessageBoxIcon.Exclamation)
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub txtDatabaseName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDatabaseName.Validating
        ' \w also matches underscore and non-Latin letters, and an empty name matches; a failed
        ' match only warns and does not cancel validation.
        If Not System.Text.RegularExpressions.Regex.IsMatch(Me.txtDatabaseName.Text, "^[\w]*$") Then
            MessageBox.Show(Me, "NOTE: Only latin characters and digits and are normally allowed in server database name.", "Server database name validation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub txtServerName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtServerName.TextChanged

    End Sub

    Private Sub txtServerName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtServerName.Validated
        If Not String.IsNullOrEmpty(Me.txtServerName.Text) Then
            If Me.txtServerName.Text.IndexOf("://") < 0 Then
                Me.txtServerName.Text = "http://" & Me.txtServerName.Text

            End If
            Try
                Dim serverUri As New Uri(Me.txtServerName.Text)
                Dim scheme = serverUri.Scheme.ToLowerInvariant()
                If scheme <> "http" AndAlso scheme <> "https" Then
                    WellaBexApp.Show(String.Format("You entered '{0}' as server URL, but it has non-standard scheme '{1}'. Consider 'http{2}' or 'https{2}'", Me.txtServerName.Text, scheme, Me.txtServerName.Text.Substring(scheme.Length)), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Catch ex As Exception
                WellaBexApp.Show(String.Format("You entered '{0}' as server URL but it doesn't look like server url", Me.txtServerName.Text), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' After the designer setup, a server URL stored in the current user's registry replaces the
    ''' designer value; a missing key or any read error leaves the box as it is.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtDatabaseName.Enabled = True
        txtLocalDatabaseName.Enabled = True
        Try

            Using applicationProperties = Registry.CurrentUser.OpenSubKey("Software\WellaBex\TE_Sync1.0", False)
                If applicationProperties IsNot Nothing Then
                    Dim tmp = Convert.ToString(applicationProperties.GetValue("SyncServerUrl"))
                    If Not String.IsNullOrEmpty(tmp) Then
                        Me.txtServerName.Text = tmp.Trim()
                    End If
                End If
            End Using
        Catch
        End Try


    End Sub

    Private Sub lnkEnableServerName_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEnableServerName.LinkClicked
        EnableServerName()
    End Sub

    ''' <summary>
    ''' Enables the server box and disables the link that enabled it; errors while focusing are
    ''' ignored.
    ''' </summary>
    Private Sub EnableServerName()
        txtServerName.Enabled = True
        lnkEnableServerName.Enabled = False
        Try
            txtServerName.Focus()
            txtServerName.SelectAll()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtServerName_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtServerName.EnabledChanged

    End Sub


    ''' <summary>
    ''' Server info from the last successful TestServer login; Nothing means the connection is not
    ''' tested.
    ''' </summary>
    Private dbInfo As ServerDbInfo
    Private loginResult As SyncLoginResult

    Friend Enum FocusMode
        Username
        Password
    End Enum

    ''' <summary>
    ''' Both are Friend and default to True, so other code in the assembly can turn off the
    ''' overwrite question or the server field checks.
    ''' </summary>
    Friend _askOverwrite As Boolean = True
    Friend _serverOptions As Boolean = True

    ''' <summary>
    ''' A way to create the local database: Caption labels the wait dialog, and CreateDb returns
    ''' True when a database was produced so the caller stops trying further handlers.
    ''' </summary>
    Public Interface ICreateDbHandler
        Function CreateDb() As Boolean
        ReadOnly Property Caption As String
    End Interface


    Public NotInheritable Class CreateDbFromScratch
        Implements ICreateDbHandler
        Private ReadOnly _parent As CreateDbWorker

        Public Sub New(ByVal parent As CreateDbWorker)
            _parent = parent
        End Sub

        Public ReadOnly Property Caption As String Implements ICreateDbHandler.Caption
            Get
                Return "Creating local database..."
            End Get
        End Property

        Public Function CreateDb() As Boolean Implements ICreateDbHandler.CreateDb
            ' Creates the target with the server password as its password, through the main form.
            Return MainForm.CreateLocalDatabase(_parent.TargetLocalDb, _parent.ServerCredentials.Password, False, False)
        End Function
    End Class

    Public NotInheritable Class CreateDbFromModel
        Implements ICreateDbHandler
        Private ReadOnly checkFolder As String
        Private ReadOnly _parent As CreateDbWorker

        Public Sub New(ByVal path As String, ByVal parent As CreateDbWorker)
            checkFolder = path
            _parent = parent
        End Sub

        Public Function CreateDb() As Boolean Implements ICreateDbHandler.CreateDb
            Try
                ' A missing folder, or a Nothing path from an absent registry value, makes
                ' Directory.Exists return False, so the handler reports failure.
                If IO.Directory.Exists(checkFolder) Then
                    Dim factory = _parent.DbFactory
                    Dim localDb = _parent.TargetLocalDb
                    ' Scans only the folder's top-level XML files and uses the first whose
                    ' ServerUrl and ServerDbName equal the entered server and database, ignoring
                    ' case under the current culture, and whose Password is not empty.
                    For Each filepath As String In IO.Directory.GetFiles(checkFolder, "*.xml")
                        Try
                            Dim doc As New Xml.XmlDocument()
                            ' With no resolver, external DTDs and entities are not fetched while
                            ' the file loads.
                            doc.XmlResolver = Nothing
                            doc.Load(filepath)
                            Dim urlNode = doc.SelectSingleNode("LocalDatabase/ServerUrl")
                            If urlNode IsNot Nothing Then
                                If String.Equals(urlNode.InnerText, _parent.ServerCredentials.Server, StringComparison.CurrentCultureIgnoreCase) Then
                                    Dim dbNode = doc.SelectSingleNode("LocalDatabase/ServerDbName")
                                    If dbNode IsNot Nothing Then
                                        If String.Equals(dbNode.InnerText, _parent.ServerCredentials.Database,
                                                         StringComparison.CurrentCultureIgnoreCase) Then
                                            Dim passwordNode = doc.SelectSingleNode("LocalDatabase/Password")
                                            If passwordNode IsNot Nothing AndAlso (Not String.IsNullOrEmpty(passwordNode.InnerText)) Then
                                                ' This is a full path; only its file name goes to
                                                ' CopyManifest, along with the model's stored
                                                ' password re-encoded and the server password to use
                                                ' for the copy.
                                                Dim oldDbName = factory.GetDbPath(localDb)

                                                Dim result = factory.CopyManifest(filepath,
                                                                                  BusinessLayer.UserPassword.FromDb(passwordNode.InnerText).Encoded,
                                                                                  IO.Path.GetFileName(oldDbName),
                                                                                  _parent.ServerCredentials.Password.Encoded)
                                                If result Then
                                                    Return True
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Catch ex As Exception
                            ' An unreadable or failing file is logged and the scan moves on to the
                            ' next file.
                            LogService.Log(ex, "")
                        End Try

                    Next
                End If
            Catch ex As IO.IOException
                LogService.Log(ex, "")
            End Try
            Return False

        End Function

        Public ReadOnly Property Caption As String Implements ICreateDbHandler.Caption
            Get
                Return "Creating local database from model..."
            End Get
        End Property
    End Class

End Class
