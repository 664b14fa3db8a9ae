Imports System.IO
Imports System.Reflection
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports WellaBex.DataLayer
Imports Xunit

''' <summary>
''' A new local database made by MainForm.CreateLocalDatabase (the scripts the log-on dialog's
''' "Creating local database..." step runs) as files in the Databases folder on the SQL Server stand-in,
''' set up as the program sets itself up (the shared local database's set-up: SqlExpress.DataSourceName, so that
''' DbClassFactory picks SqlExpressAttachedDbFactory, with 009's SQL login).
''' </summary>
<Collection("Local database")>
Public Class CreateLocalDatabaseTests
    Implements IDisposable

    Private ReadOnly dbName As String = "Local" & Guid.NewGuid().ToString("N").Substring(0, 8)

    Public Sub New(ByVal fixture As LocalDatabase)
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
        For Each f In Directory.GetFiles(BizUtils.RootDatabaseFolder, dbName & "*")
            File.Delete(f)
        Next
    End Sub
End Class
