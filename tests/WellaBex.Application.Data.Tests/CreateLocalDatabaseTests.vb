Imports System.IO
Imports System.Reflection
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports WellaBex.DataLayer
Imports Xunit

''' <summary>
''' A new local database made by MainForm.CreateLocalDatabase (the scripts the log-on dialog's
''' "Creating local database..." step runs) as files in the Databases folder on the SQL Server stand-in,
''' set up as the program sets itself up: the service map, App.config's SqlExpress.DataSourceName
''' (given here as the stand-in's port) and the data layer's SQL login, so that
''' DbClassFactory picks SqlExpressAttachedDbFactory; the connection manager as the data layer's
''' connection provider.
''' </summary>
Public Class CreateLocalDatabaseTests
    Implements IClassFixture(Of StandInServer), IDisposable

    Private ReadOnly dbName As String = "Local" & Guid.NewGuid().ToString("N").Substring(0, 8)

    ''' <summary>One stand-in for the class: the data layer keeps its factory, and the factory its server name, for the process.</summary>
    Public Sub New(ByVal server As StandInServer)
        GCF.Initialize()
        Dim settings As New TestSettings()
        settings.SetValue("SqlExpress", "DataSourceName", "127.0.0.1," & server.Port)
        GCF.ServiceMap.RegisterService(Of WellaBex.Services.ISettingsService)(settings, True)
        GCF.LogService.Initialize("WellaBex")
        DatabaseHelper.DbInfoProvider = ConnectionManager.Instance
        ' The SQL login that App.config's applicationSettings give 009 (UseLogin, UseIntegratedSecurity): under Mono the
        ' settings provider finds no config for a test domain, which has no entry assembly.
        Dim factory = TryCast(DatabaseHelper.DbFactory, SqlExpressAttachedDbFactory)
        If factory IsNot Nothing Then
            factory.SqlServerName = "127.0.0.1," & server.Port
            factory.UseLogin = "sa"
            factory.UseIntegratedSecurity = False
        End If
    End Sub

    ''' <summary>MainForm.CreateLocalDatabase(db, password, createValues, checkExist), a Friend of the program.</summary>
    Private Shared Function CreateLocalDatabase(ByVal db As DbName, ByVal password As UserPassword) As Boolean
        Dim create As MethodInfo = GetType(MainForm).GetMethod("CreateLocalDatabase", BindingFlags.NonPublic Or BindingFlags.Static,
            Nothing, {GetType(DbName), GetType(IUserPassword), GetType(Boolean), GetType(Boolean)}, Nothing)
        Return CBool(create.Invoke(Nothing, New Object() {db, password, True, False}))
    End Function

    Private Function LocalDb(ByVal name As String) As DbName
        Return ConnectionManager.DbLoaderFactory.Resolve(New DbName With {.Name = name}, Nothing)
    End Function

    <Fact>
    Public Sub LocalDatabase_IsMadeAsFiles_ListedOpenedMovedToBackupAndBack_AndDeleted()
        Assert.IsType(Of SqlExpressAttachedDbFactory)(DatabaseHelper.DbFactory)
        Dim loader As IDbLoaderFactory = ConnectionManager.DbLoaderFactory
        Dim db As DbName = LocalDb(dbName)
        Dim password As New UserPassword("secret")

        Assert.True(CreateLocalDatabase(db, password))

        Assert.True(File.Exists(Path.Combine(BizUtils.RootDatabaseFolder, dbName & ".mdf")))
        Assert.Contains(dbName, loader.GetDbNames().Select(Function(x) x.Name))
        Assert.True(ConnectionManager.IsConnection(db, password))
        Dim version As Integer
        Assert.True(ConnectionManager.CheckClientDatabaseVersion(ConnectionManager.GetLocalConnectionString(db, password, False), version))
        Assert.Equal(ConnectionManager.CurrentDatabaseVersion, version)

        ConnectionManager.MoveDbToBackupAndDelete(db)
        Assert.False(loader.Exists(db))
        Assert.True(loader.HasBackup(db))
        Assert.True(ConnectionManager.RestoreDbFromBackup(db))
        Assert.True(ConnectionManager.IsConnection(db, password))

        loader.Delete(db)
        Assert.DoesNotContain(dbName, loader.GetDbNames().Select(Function(x) x.Name))
        Assert.False(ConnectionManager.IsConnection(db, password))
    End Sub

    <Fact>
    Public Sub DatabaseThatWasNotCreated_IsNotAccepted()
        Assert.False(ConnectionManager.IsConnection(LocalDb(dbName), New UserPassword("secret")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatabaseHelper.DropCache()
        For Each f In Directory.GetFiles(BizUtils.RootDatabaseFolder, dbName & "*")
            File.Delete(f)
        Next
    End Sub
End Class
