Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The WellaBex server stand-in (stubs/WellaBexServer) run as its own process on a free port, with its server database
''' "Demo" on the given SQL Server stand-in and the administrator admin/x; Dispose stops it and removes its data folder.
''' The client's mode without a security context (HKLM Software\WellaBex\ClarityWcfServer DontEstablishSecurityContext)
''' is set in a registry folder of the test's own (MONO_REGISTRY_PATH), and its one-time message box counted as shown.
''' </summary>
Public NotInheritable Class ServerStandIn
    Implements IDisposable

    Public Const Database As String = "Demo"
    Public Const Admin As String = "admin"
    Public Const AdminPassword As String = "x"
    Private ReadOnly server As System.Diagnostics.Process
    Public ReadOnly Port As Integer
    Public ReadOnly DataFolder As String

    ''' <param name="uid">The server database's UID, when it must be one the local database already knows.</param>
    Public Sub New(sqlPort As Integer, Optional uid As Guid? = Nothing)
        Dim exe As String = Path.Combine(StandInServer.RepoRoot, "stubs", "WellaBexServer", "bin", "Debug", "WellaBex.ServerStandIn.exe")
        If Not File.Exists(exe) Then Throw New FileNotFoundException("Build the solution first: the server stand-in is missing.", exe)
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        DataFolder = Path.Combine(Path.GetTempPath(), "wellabex-server-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(DataFolder)
        If uid.HasValue Then File.WriteAllText(Path.Combine(DataFolder, "Server_" & Database & ".uid"), uid.Value.ToString())
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(DataFolder, "registry"))
        Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\WellaBex\ClarityWcfServer")
            key.SetValue("DontEstablishSecurityContext", 1)
        End Using
        GetType(ServiceManager(Of Wcf.ServiceContracts.IClientDataService)).GetField("NoSecurityNotified", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, True)
        Dim onMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
        Dim args As String = String.Format("--port {0} --sql-port {1} --data ""{2}"" --name wellabex --db {3} --admin {4} --password {5}", Port, sqlPort, DataFolder, Database, Admin, AdminPassword)
        Dim info As New ProcessStartInfo(If(onMono, "mono", exe), If(onMono, """" & exe & """ " & args, args)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True}
        ' It prints its first line once its services are open (its address answers a little before).
        Dim started As New Threading.ManualResetEvent(False)
        server = New System.Diagnostics.Process With {.StartInfo = info}
        AddHandler server.OutputDataReceived, Sub(sender, e) started.Set()
        server.Start()
        server.BeginOutputReadLine()
        server.BeginErrorReadLine()
        Dim deadline As DateTime = DateTime.UtcNow.AddSeconds(60)
        Do Until started.WaitOne(200)
            If server.HasExited OrElse DateTime.UtcNow > deadline Then
                Dispose()
                Throw New InvalidOperationException("The server stand-in did not start.")
            End If
        Loop
    End Sub

    ''' <summary>The server database's connection string on the SQL Server stand-in.</summary>
    Public Function ServerDatabaseConnection(sqlServer As StandInServer) As String
        Return sqlServer.ConnectionString("Server_" & Database)
    End Function

    Public ReadOnly Property Address As String
        Get
            Return String.Format("http://127.0.0.1:{0}/wellabex", Port)
        End Get
    End Property

    ''' <summary>The local database's record of this server, as the log-on dialog fills it.</summary>
    Public Function LocalInfo(user As String, password As String) As LocalDbInfo
        Return New LocalDbInfo With {
            .LocalId = Guid.NewGuid(),
            .ServerInfo = New ServerDbInfo With {
                .ServerCredentials = New LogOnCredentials() With {.Server = Address, .Database = Database, .User = user, .Password = New UserPassword(password)}}}
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not server.HasExited Then
                server.Kill()
                server.WaitForExit(5000)
            End If
        Catch ex As InvalidOperationException
        End Try
        server.Dispose()
        Try
            Directory.Delete(DataFolder, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
