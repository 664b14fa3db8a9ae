Imports System.IO
Imports System.Text.RegularExpressions
Imports WellaBex.BusinessLayer
Imports WellaBex.DataLayer
Imports Xunit

' The business layer keeps its connection in shared state, so its tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A local database on the SQL Server stand-in, set up as the program does it: the service map, the
''' stand-in as SQL Server Express (setting SqlExpress.DataSourceName, which makes the database factory the
''' attached-files factory, with the SQL login), the connection manager as the data layer's
''' connection provider, the database created from part 001's script.sql and values.sql by the
''' connection manager, then chosen as the local database with its server record and user.
''' </summary>
Public NotInheritable Class LocalDatabase
    Implements IDisposable

    Public Const DatabaseName As String = "WellaBexTest"
    ''' <summary>The user who logs on.</summary>
    Public Shared ReadOnly AdminId As New Guid("00000000-0000-0000-0000-0000000000ad")

    Public ReadOnly Server As StandInServer
    Public ReadOnly Db As DbName
    Public ReadOnly Password As UserPassword

    Public Sub New()
        Server = New StandInServer()
        Try
            RemoveLocalFiles()
            GCF.Initialize()
            Dim testSettings As New TestSettings()
            testSettings.SetValue("SqlExpress", "DataSourceName", "127.0.0.1," & Server.Port)
            GCF.ServiceMap.RegisterService(Of WellaBex.Services.ISettingsService)(testSettings, True)
            GCF.LogService.Initialize("WellaBex")
            ' The SQL login of App.config's applicationSettings for 009, and this stand-in (the factory is the process's).
            Dim factory As SqlExpressAttachedDbFactory = DirectCast(DatabaseHelper.DbFactory, SqlExpressAttachedDbFactory)
            factory.SqlServerName = "127.0.0.1," & Server.Port
            factory.UseLogin = "sa"
            factory.UseIntegratedSecurity = False

            DatabaseHelper.DbInfoProvider = ConnectionManager.Instance
            Db = ConnectionManager.DbLoaderFactory.Resolve(New DbName With {.Name = DatabaseName}, Nothing)
            Password = New UserPassword("x")
            ConnectionManager.CreateDb(Db, Password, CreateScripts(Password))

            ' As the log-on dialog does after creating a database: the database's own record of its
            ' server, user and password, the switch to it, the scripts for a new database, then the
            ' settings read back from the database.
            Dim info As New LocalDbInfo With {
                .ClientCredentials = New LogOnCredentials() With {.Password = Password},
                .ServerInfo = New ServerDbInfo With {
                    .ServerDbId = Guid.NewGuid(), .UserId = AdminId,
                    .ServerCredentials = New LogOnCredentials() With {.User = "admin", .Password = Password}},
                .DbName = Db}
            ConnectionManager.InsertLocalDatabaseSettings(info)
            ConnectionManager.Instance.LocalDbInfo = info
            Settings.SetLocalDatabase(Db)
            ConnectionManager.Instance.UpdateDatabaseHelper()
            ConnectionManager.RunScriptsOnOpenDb(True, Nothing)
            Dim stored As LocalDbInfo = ConnectionManager.GetLocalDatabaseSettings(Db, "admin", Password, True, True)
            If stored Is Nothing Then Throw New InvalidOperationException("The new database does not let its user log on.")
            ConnectionManager.Instance.LocalDbInfo = stored
            ' The session user, as the first full update of the main window sets him.
            If Settings.UpdateServerUser() <> "admin" Then Throw New InvalidOperationException("The user did not log on.")
        Catch
            Server.Dispose()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The statements of script.sql and values.sql, split at lines holding only ';' as
    ''' MainForm.SplitScripts does, then the user who logs on, an administrator with the All profile, as the server's
    ''' first synchronization would bring him (his password stored encoded).
    ''' </summary>
    Private Shared Function CreateScripts(ByVal password As UserPassword) As List(Of String)
        Dim folder As String = Path.Combine(StandInServer.RepoRoot, "WellaBex.Application")
        Dim splitter As New Regex("^\s*;", RegexOptions.Multiline)
        Dim scripts As New List(Of String)
        For Each name In {"script.sql", "values.sql"}
            scripts.AddRange(splitter.Split(File.ReadAllText(Path.Combine(folder, name))).Select(Function(s) s.Trim()).Where(Function(s) s.Length > 0))
        Next
        scripts.Add(String.Format("INSERT INTO [Users] ([UserId],[UserName],[Password],[FirstName],[LastName],[IsAdmin],[Profile],[IsInactive],[LastEditDate],[CreationDate]) VALUES ('{0}','admin','{1}','Ada','Admin',1,'All',0,'20200101','20200101')",
                                  AdminId, password.Encoded.Replace("'", "''")))
        Return scripts
    End Function

    ''' <summary>
    ''' The program keeps what it learns of a local database beside it in the databases folder (an
    ''' empty marker file, DB.xml with its tables' extension fields, DB.files) and the database's own files (DB.mdf,
    ''' DB_log.ldf): none may outlive the test run.
    ''' </summary>
    Private Shared Sub RemoveLocalFiles()
        Dim marker As String = Path.Combine(BizUtils.RootDatabaseFolder, DatabaseName)
        For Each file In {marker, marker & ".xml", marker & ".mdf", marker & "_log.ldf"}
            If IO.File.Exists(file) Then IO.File.Delete(file)
        Next
        If Directory.Exists(marker & ".files") Then Directory.Delete(marker & ".files", True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatabaseHelper.DropCache()
        Server.Dispose()
        RemoveLocalFiles()
    End Sub
End Class

<CollectionDefinition("Local database")>
Public NotInheritable Class LocalDatabaseCollection
    Implements ICollectionFixture(Of LocalDatabase)
End Class
