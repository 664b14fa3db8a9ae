Imports System.IO

''' <summary>
''' Registers the ACT! 6 OLE automation server (actole.dll, ProgId "actole.database") that the
''' ACT! import reads through, and unregisters it again when disposed. Registering needs
''' administrative rights; a failure throws, and the import page tells the user.
''' </summary>
Public Class Act6Helper
    Implements IDisposable

    Private Const ServerFileName As String = "actole.dll"

    Private _registeredPath As String
    Private _disposed As Boolean

    ''' <summary>
    ''' Where actole.dll is: beside the program, else in the ACT! folder under Program Files.
    ''' </summary>
    Private Shared Function FindServer() As String
        Dim candidates As New List(Of String)
        candidates.Add(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ServerFileName))
        For Each programFiles As String In {Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86),
                                            Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)}
            If Not String.IsNullOrEmpty(programFiles) Then
                candidates.Add(Path.Combine(Path.Combine(programFiles, "ACT"), ServerFileName))
            End If
        Next
        For Each candidate As String In candidates
            If File.Exists(candidate) Then
                Return candidate
            End If
        Next
        Throw New FileNotFoundException("The ACT! 6 automation server (" & ServerFileName & ") was not found.", ServerFileName)
    End Function

    Public Sub Register()
        Dim server As String = FindServer()
        RunRegSvr32(server, False)
        _registeredPath = server
    End Sub

    ''' <summary>Unregisters the server; does nothing when it is not installed.</summary>
    Public Sub Unregister()
        Dim server As String
        Try
            server = FindServer()
        Catch ex As FileNotFoundException
            Return
        End Try
        RunRegSvr32(server, True)
        _registeredPath = Nothing
    End Sub

    Private Shared Sub RunRegSvr32(ByVal server As String, ByVal unregister As Boolean)
        Dim info As New ProcessStartInfo("regsvr32.exe", If(unregister, "/u ", "") & "/s """ & server & """")
        info.UseShellExecute = False
        info.CreateNoWindow = True
        Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(info)
            p.WaitForExit()
            If p.ExitCode <> 0 Then
                Throw New InvalidOperationException(String.Format("regsvr32 {0}{1} failed with exit code {2}.",
                                                                  If(unregister, "/u ", ""), server, p.ExitCode))
            End If
        End Using
    End Sub

    ''' <summary>Unregisters what Register registered.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _disposed Then
            Return
        End If
        _disposed = True
        If _registeredPath IsNot Nothing Then
            Dim server As String = _registeredPath
            _registeredPath = Nothing
            RunRegSvr32(server, True)
        End If
        GC.SuppressFinalize(Me)
    End Sub

End Class
