Imports System.Data.SqlClient
Imports WellaBex.BusinessLayer
Imports WellaBex.DataLayer
Imports WellaBex.Integration.ApiSyncClient.Factories
Imports WellaBex.Integration.Outlook.OutlookSync
Imports Xunit

''' <summary>
''' One synchronization round trip through the client's own SyncHelper.SyncInBackground (GetSyncAgent: the sync agent
''' factory, the WCF wrapper over ServiceManager) against the server stand-in: the local database is pointed at the server (its Dbuid
''' row, as the log-on dialog stores it), an account saved locally goes up, a user made on the server comes down.
''' </summary>
<Collection("Local database")>
Public Class ServerSyncTests
    Implements IDisposable

    Private ReadOnly db As LocalDatabase
    Private ReadOnly server As ServerStandIn

    Public Sub New(db As LocalDatabase)
        Me.db = db
        server = New ServerStandIn(db.Server.Port, ConnectionManager.Instance.LocalDbInfo.ServerInfo.ServerDbId)
        ' xunit calls no Dispose when the constructor fails: the stand-in started above is stopped here.
        Try
            SetServer(server.Address, ServerStandIn.Database)
        Catch
            server.Dispose()
            Throw
        End Try
    End Sub

    Private Shared Sub SetServer(address As String, database As String)
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@Server", address)
            cmd.AddParameter("@Database", database)
            cmd.ExecuteNonQuery("UPDATE [Dbuid] SET [Server] = @Server, [Database] = @Database")
        End Using
        ConnectionManager.Instance.LocalDbInfo = ConnectionManager.GetLocalDatabaseSettings(True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SetServer(Nothing, Nothing)
        server.Dispose()
    End Sub

    <Fact>
    Public Sub Synchronize_UploadsALocalAccount_AndDownloadsAServerUser()
        ' The server database is made at the first log-on; then a user is added there, as another client would.
        Dim login = SyncHelper.TryLogin(ConnectionManager.Instance.LocalDbInfo, ServiceManagerInitParameters.Create(True))
        Assert.True(login.LoginResult.Success, login.LoginResult.ErrorDescription)
        Dim samId As Guid = Guid.NewGuid()
        Using cn As New SqlConnection(server.ServerDatabaseConnection(db.Server))
            cn.Open()
            Using cmd = cn.CreateCommand()
                cmd.CommandText = "INSERT INTO [Users] ([UserId],[UserName],[Password],[FirstName],[LastName],[IsAdmin],[Profile],[IsInactive],[LastEditDate],[CreationDate]) VALUES (@id,'sam','','Sam','Sample',0,'All',0,GETUTCDATE(),GETUTCDATE())"
                cmd.Parameters.AddWithValue("@id", samId)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Contoso " & Guid.NewGuid().ToString("N").Substring(0, 8)
        account.SaveObject()

        SyncHelper.SyncInBackground()

        Using cn As New SqlConnection(server.ServerDatabaseConnection(db.Server))
            cn.Open()
            Using cmd = cn.CreateCommand()
                cmd.CommandText = "SELECT [Name] FROM [Accounts] WHERE [AccountId] = @id"
                cmd.Parameters.AddWithValue("@id", account.AccountId)
                Assert.Equal(account.CoreName, CStr(cmd.ExecuteScalar()))
            End Using
        End Using
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@id", samId)
            Assert.Equal("sam", CStr(cmd.ExecuteScalar("SELECT [UserName] FROM [Users] WHERE [UserId] = @id")))
        End Using
    End Sub

    <Fact>
    Public Sub Synchronize_UploadsAChangeToADownloadedAccount()
        ' An account another client put on the server comes down; its phone changed here goes up with the next
        ' synchronization (a downloaded row is no change-tracking upload: the packet upload service sends it).
        Dim login = SyncHelper.TryLogin(ConnectionManager.Instance.LocalDbInfo, ServiceManagerInitParameters.Create(True))
        Assert.True(login.LoginResult.Success, login.LoginResult.ErrorDescription)
        Dim id As Guid = Guid.NewGuid()
        Using cn As New SqlConnection(server.ServerDatabaseConnection(db.Server))
            cn.Open()
            Using cmd = cn.CreateCommand()
                cmd.CommandText = "INSERT INTO [Accounts] ([AccountId],[Name],[CoreName],[CompanyPhone],[OwnerId],[IsPrivate],[LastEditDate],[CreationDate]) VALUES (@id,'Fabrikam','Fabrikam','111',@owner,0,GETUTCDATE(),GETUTCDATE())"
                cmd.Parameters.AddWithValue("@id", id)
                cmd.Parameters.AddWithValue("@owner", LocalDatabase.AdminId)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        SyncHelper.SyncInBackground()
        Dim account As Account = Account.GetAccount(id)
        account.CompanyPhone = "222"
        account.SaveObject()

        SyncHelper.SyncInBackground()

        Using cn As New SqlConnection(server.ServerDatabaseConnection(db.Server))
            cn.Open()
            Using cmd = cn.CreateCommand()
                cmd.CommandText = "SELECT [CompanyPhone] FROM [Accounts] WHERE [AccountId] = @id"
                cmd.Parameters.AddWithValue("@id", id)
                Assert.Equal("222", CStr(cmd.ExecuteScalar()))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A text file saved to the attachment buffer as the Attachments tab does and uploaded as the synchronization does;
    ''' returns the file's path.
    ''' </summary>
    Private Shared Function SaveAndUploadAttachment(ByVal text As String, ByRef id As Guid) As String
        Dim login = SyncHelper.TryLogin(ConnectionManager.Instance.LocalDbInfo, ServiceManagerInitParameters.Create(True))
        Assert.True(login.LoginResult.Success, login.LoginResult.ErrorDescription)
        id = Guid.NewGuid()
        Dim source As String = IO.Path.Combine(IO.Path.GetTempPath(), id.ToString("N") & ".txt")
        IO.File.WriteAllText(source, text & " " & id.ToString())
        AttachmentsHelper.Save(id, AttachmentType.VariousObject, New IO.FileInfo(source))

        Dim comp As ComponentModel.IComponent = Nothing
        Dim lr As Wcf.ServiceContracts.LoginResult = Nothing
        Dim failed As Integer
        Dim client = SyncHelper.GetServiceObject(comp, lr, ServiceManagerInitParameters.Create(True))
        Using comp
            Assert.Equal(1, SyncHelper.UploadAttachments(client, True, failed))
        End Using
        Assert.Equal(0, failed)
        Return source
    End Function

    <Fact>
    Public Sub Attachment_UploadsAndDownloadsThroughTheServer()
        ' With the local copy gone the uploaded file is fetched back by id (GetAttachmentInfo, chunks, hash) and unpacked.
        Dim id As Guid
        Dim source As String = SaveAndUploadAttachment("Minutes of the meeting", id)

        Dim path As String = AttachmentsHelper.GetPath(id, AttachmentType.VariousObject, False, "minutes.txt")
        Assert.Equal(IO.File.ReadAllText(source), IO.File.ReadAllText(path))
    End Sub

    ''' <summary>
    ''' The local user's password changed since the log-on (Customize > Users): the synchronization fails as a login
    ''' failure, and goes through once the server took the session's credentials (AskSyncCredentialsForm).
    ''' </summary>
    <Fact>
    Public Sub Synchronize_AfterTheLocalPasswordChanged_FailsAsALoginFailure_UntilTheServerTookTheCredentials()
        Assert.True(SyncHelper.TryLogin(ConnectionManager.Instance.LocalDbInfo, ServiceManagerInitParameters.Create(True)).LoginResult.Success)
        SetAdminPassword(New UserPassword("newpass1").Encoded)
        Try
            Assert.Equal("FailedAuthentication", Assert.Throws(Of NotifyUserException)(Sub() SyncHelper.SyncInBackground()).ErrorCode)
            ConnectionManager.AcceptedServerInfo = ConnectionManager.Instance.LocalDbInfo.ServerInfo
            SyncHelper.SyncInBackground()
        Finally
            ConnectionManager.AcceptedServerInfo = Nothing
            SetAdminPassword(db.Password.Encoded)
        End Try
    End Sub

    Private Shared Sub SetAdminPassword(encoded As String)
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@p", encoded)
            cmd.ExecuteNonQuery("UPDATE [Users] SET [Password] = @p WHERE [UserName] = 'admin'")
        End Using
    End Sub

    <Fact>
    Public Sub Attachment_EmptyCopyLeftByAFailedDownload_IsDroppedSoTheNextTryFetchesIt()
        ' A download tried before the upload leaves an empty copy in the Z folder: opening fails on it once, then
        ' fetches the uploaded file.
        Dim id As Guid
        Dim source As String = SaveAndUploadAttachment("Agenda", id)
        Dim zipFolder As String = IO.Path.Combine(AttachmentsHelper.GetTempFolder(), "Z")
        IO.Directory.CreateDirectory(zipFolder)
        IO.File.WriteAllBytes(IO.Path.Combine(zipFolder, AttachmentsHelper.GetTempFileName(id, AttachmentType.VariousObject)), New Byte() {})

        Assert.Throws(Of NotifyUserException)(Function() AttachmentsHelper.GetPath(id, AttachmentType.VariousObject, False, "agenda.txt"))
        Dim path As String = AttachmentsHelper.GetPath(id, AttachmentType.VariousObject, False, "agenda.txt")
        Assert.Equal(IO.File.ReadAllText(source), IO.File.ReadAllText(path))
    End Sub

    ''' <summary>
    ''' A mail filed through the add-in (ApiSyncClient's activities/CreateEmail on the server) comes down with the next
    ''' synchronization as the program files a mail itself (Activity.NewActivityFromEmail): started at its date, completed.
    ''' </summary>
    <Fact>
    Public Sub MailFiledThroughTheAddin_ComesDownStartedAtItsDate()
        Assert.True(SyncHelper.TryLogin(ConnectionManager.Instance.LocalDbInfo, ServiceManagerInitParameters.Create(True)).LoginResult.Success)
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Litware"
        account.OwnerId = LocalDatabase.AdminId
        account.SaveObject()
        Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)
        contact.LastName = "Lovelace"
        contact.SaveObject()
        SyncHelper.SyncInBackground()
        GCF.ServiceMap.RegisterService(Of IServerConnectivityData)(New AddinSettings With {.BaseUri = New Uri(server.Address)}, True)
        Dim factory As New OutlookSyncUploadActivityFactory()
        Dim id As Guid = Guid.NewGuid(), sent As New Date(2026, 3, 4, 9, 30, 0)
        Assert.False(factory.InsertEmail(New ActivityData With {.Id = id, .Subject = "Your quote", .CompletedDate = sent,
            .ActivityTypeId = ActivityType.GetKnownType(ActivityKnownType.Email).ActivityTypeId}, factory.LoadContact(contact.ContactId), Nothing).HasValue)

        SyncHelper.SyncInBackground()

        Dim filed As Activity = Activity.GetActivity(id)
        Assert.Equal(sent, filed.StartDate)
        Assert.Equal("Completed", filed.Status)
    End Sub

    ''' <summary>The add-in's settings: the server stand-in's address, its database and any API key.</summary>
    Private Class AddinSettings
        Implements IServerConnectivityData
        Public Property BaseUri As Uri Implements IServerConnectivityData.BaseUri
        Public ReadOnly Property DatabaseName As String = ServerStandIn.Database Implements IServerConnectivityData.DatabaseName
        Public ReadOnly Property ApiKey As String = "key" Implements IServerConnectivityData.ApiKey
        Public ReadOnly Property ConnectionMode As ServerConnectionMode = ServerConnectionMode.Live Implements IServerConnectivityData.ConnectionMode
    End Class
End Class
