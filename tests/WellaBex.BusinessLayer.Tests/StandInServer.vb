Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The SQL Server stand-in (stubs/SqlServer) run as its own process on a free port of 127.0.0.1,
''' with its data in a new temporary folder; Dispose stops it and removes the folder.
''' </summary>
Public NotInheritable Class StandInServer
    Implements IDisposable

    Private ReadOnly server As System.Diagnostics.Process
    Public ReadOnly Port As Integer
    Public ReadOnly DataFolder As String

    Public Sub New()
        Dim exe As String = Path.Combine(RepoRoot, "stubs", "SqlServer", "bin", "Debug", "WellaBex.SqlServerStandIn.exe")
        If Not File.Exists(exe) Then Throw New FileNotFoundException("Build the solution first: the SQL Server stand-in is missing.", exe)
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        DataFolder = Path.Combine(Path.GetTempPath(), "wellabex-bl-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(DataFolder)
        Dim onMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
        Dim args As String = String.Format("{0} ""{1}""", Port, DataFolder)
        Dim info As New ProcessStartInfo(If(onMono, "mono", exe), If(onMono, """" & exe & """ " & args, args)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True}
        server = System.Diagnostics.Process.Start(info)
        server.BeginOutputReadLine()
        server.BeginErrorReadLine()
        Dim deadline As DateTime = DateTime.UtcNow.AddSeconds(30)
        Do
            Try
                Using client As New TcpClient()
                    client.Connect(IPAddress.Loopback, Port)
                    Exit Do
                End Using
            Catch ex As SocketException
                If server.HasExited OrElse DateTime.UtcNow > deadline Then
                    Dispose()
                    Throw New InvalidOperationException("The SQL Server stand-in did not start.", ex)
                End If
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' The connection string the stand-in takes for a database; no transaction enlistment, as in the program's App.config
    ''' (Mono's WCF client leaves a completed ambient transaction scope on the thread that called the server).
    ''' </summary>
    Public Function ConnectionString(ByVal database As String) As String
        Return String.Format("Data Source=127.0.0.1,{0};Initial Catalog={1};User ID=sa;Password=x;Enlist=false", Port, database)
    End Function

    ''' <summary>
    ''' The checkout's root: the first folder above the test assembly that holds stubs/SqlServer.
    ''' </summary>
    Public Shared ReadOnly Property RepoRoot As String
        Get
            Dim dir As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            While dir IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(dir.FullName, "stubs", "SqlServer"))
                dir = dir.Parent
            End While
            If dir Is Nothing Then Throw New DirectoryNotFoundException("stubs/SqlServer not found above " & AppDomain.CurrentDomain.BaseDirectory)
            Return dir.FullName
        End Get
    End Property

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
