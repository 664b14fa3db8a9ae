Imports System.Reflection
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports WellaBex.DataLayer
Imports Xunit

''' <summary>
''' A new local database made by MainForm.CreateLocalDatabase (the scripts the log-on dialog's
''' "Creating local database..." step runs) on the SQL Server stand-in, that the program set up as
''' at its start: the service map, the forced connection string, the connection manager as the data
''' layer's connection provider.
''' </summary>
Public Class CreateLocalDatabaseTests
    Implements IDisposable

    Private ReadOnly server As New StandInServer()

    Public Sub New()
        GCF.Initialize()
        Dim settings As New TestSettings()
        settings.SetValue("SqlExpress", "ForceConnectionString", String.Format("Data Source=127.0.0.1,{0};Initial Catalog=%D%;User ID=sa;Password=x", server.Port))
        GCF.ServiceMap.RegisterService(Of WellaBex.Services.ISettingsService)(settings, True)
        GCF.LogService.Initialize("WellaBex")
        DatabaseHelper.DbInfoProvider = ConnectionManager.Instance
    End Sub

    ''' <summary>MainForm.CreateLocalDatabase(db, password, createValues, checkExist), a Friend of the program.</summary>
    Private Shared Function CreateLocalDatabase(ByVal db As DbName, ByVal password As UserPassword) As Boolean
        Dim create As MethodInfo = GetType(MainForm).GetMethod("CreateLocalDatabase", BindingFlags.NonPublic Or BindingFlags.Static,
            Nothing, {GetType(DbName), GetType(IUserPassword), GetType(Boolean), GetType(Boolean)}, Nothing)
        Return CBool(create.Invoke(Nothing, New Object() {db, password, True, False}))
    End Function

    <Fact>
    Public Sub CreateLocalDatabase_OnTheStandIn_GivesADatabaseThatConnectionManagerAccepts()
        Dim db As New DbName With {.Name = "NewLocal", .DbInfo = "NewLocal"}
        Dim password As New UserPassword("secret")

        Assert.True(CreateLocalDatabase(db, password))

        Assert.True(ConnectionManager.IsConnection(db, password))
        Dim version As Integer
        Assert.True(ConnectionManager.CheckClientDatabaseVersion(ConnectionManager.GetLocalConnectionString(db, password, False), version))
        Assert.Equal(ConnectionManager.CurrentDatabaseVersion, version)
    End Sub

    <Fact>
    Public Sub DatabaseThatWasNotCreated_IsNotAccepted()
        Assert.False(ConnectionManager.IsConnection(New DbName With {.Name = "Missing", .DbInfo = "Missing"}, New UserPassword("secret")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatabaseHelper.DropCache()
        server.Dispose()
    End Sub
End Class
