Imports System.Data.SqlClient
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' Log-on to the server through the client's own SyncHelper.TryLogin (plain GET of the address, discovery, then
''' IClientDataService.ServiceLogin2 through ServiceManager), against the server stand-in.
''' </summary>
<Collection("Local database")>
Public Class ServerLogOnTests
    Implements IDisposable

    Private ReadOnly db As LocalDatabase
    Private ReadOnly server As ServerStandIn

    Public Sub New(db As LocalDatabase)
        Me.db = db
        server = New ServerStandIn(db.Server.Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
    End Sub

    <Fact>
    Public Sub TryLogin_GivesTheServerDatabaseUid()
        Dim result = SyncHelper.TryLogin(server.LocalInfo(ServerStandIn.Admin, ServerStandIn.AdminPassword), ServiceManagerInitParameters.Create(True))
        Assert.True(result.LoginResult.Success, result.LoginResult.ErrorDescription)
        Assert.NotEqual(Guid.Empty, result.Dbuid.ServerDbId)
    End Sub

    <Fact>
    Public Sub TryLogin_WrongPasswordIsRefused()
        Dim result = SyncHelper.TryLogin(server.LocalInfo(ServerStandIn.Admin, "wrong"), ServiceManagerInitParameters.Create(True))
        Assert.False(result.LoginResult.Success)
        Assert.Equal("LOGINFAILED", result.LoginResult.ErrorCode)
    End Sub

    <Fact>
    Public Sub TryLogin_UnknownServerDatabaseIsRefused()
        Dim info = server.LocalInfo(ServerStandIn.Admin, ServerStandIn.AdminPassword)
        info.ServerInfo.ServerCredentials = New LogOnCredentials() With {.Server = server.Address, .Database = "Nowhere", .User = ServerStandIn.Admin, .Password = New UserPassword(ServerStandIn.AdminPassword)}
        Dim result = SyncHelper.TryLogin(info, ServiceManagerInitParameters.Create(True))
        Assert.False(result.LoginResult.Success)
        Assert.Equal("UNKNOWNDATABASE", result.LoginResult.ErrorCode)
    End Sub

    <Fact>
    Public Sub TryLogin_TerminatedUserIsRefused()
        Assert.True(SyncHelper.TryLogin(server.LocalInfo(ServerStandIn.Admin, ServerStandIn.AdminPassword), ServiceManagerInitParameters.Create(True)).LoginResult.Success)
        Using cn As New SqlConnection(server.ServerDatabaseConnection(db.Server))
            cn.Open()
            Using cmd = cn.CreateCommand()
                cmd.CommandText = "INSERT INTO [Users] ([UserId],[UserName],[Password],[Profile],[IsInactive],[LastEditDate],[CreationDate]) VALUES (@id,'ted',@pw,'Terminated',0,GETUTCDATE(),GETUTCDATE())"
                cmd.Parameters.AddWithValue("@id", Guid.NewGuid())
                cmd.Parameters.AddWithValue("@pw", New UserPassword("tedpw").Encoded)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Dim result = SyncHelper.TryLogin(server.LocalInfo("ted", "tedpw"), ServiceManagerInitParameters.Create(True))
        Assert.False(result.LoginResult.Success)
        Assert.Equal("LOGINFAILED", result.LoginResult.ErrorCode)
    End Sub
End Class
