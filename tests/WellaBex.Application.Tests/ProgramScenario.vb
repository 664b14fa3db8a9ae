Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Runs the program as WellaBex.exe does (WellaBexApp.Initialize, then the main form shown) on one UI thread with
''' a message loop: WinForms on Mono serves one synchronization context per process, bound to the thread that first
''' used it. Every other window the program opens (registration box, log-on dialog, dialogs of commands) is
''' recorded by type and closed from a timer. The program's files go to a temporary folder (filesHome); the
''' trial start (HKCU\Software\WellaBex\Registration\FirstRun) is set per run and restored afterwards.
''' </summary>
Public NotInheritable Class ProgramScenario
    Implements IDisposable

    Private Const RegistrationKeyPath As String = "Software\WellaBex\Registration"
    Private Const FirstRunValueName As String = "FirstRun"

    Private Shared uiThread As Control
    Private ReadOnly savedFirstRun As Object

    ''' <summary>
    ''' One temporary home for the program's files (XDG_DATA_HOME: ~/.local/share/WellaBex; XDG_CONFIG_HOME:
    ''' ~/.config/WellaBex) for the whole run, as the program keeps its folders once found; removed when the tests end.
    ''' </summary>
    Private Shared ReadOnly filesHome As String = CreateFilesHome()

    Private Shared Function CreateFilesHome() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "WellaBexAppTests-" & Guid.NewGuid().ToString("n"))
        Directory.CreateDirectory(folder)
        Dim saved As String() = {Environment.GetEnvironmentVariable("XDG_DATA_HOME"), Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")}
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(folder, "share"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(folder, "config"))
        Dim removeHome As EventHandler =
            Sub()
                Environment.SetEnvironmentVariable("XDG_DATA_HOME", saved(0))
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", saved(1))
                Try
                    Directory.Delete(folder, True)
                Catch ex As IOException
                End Try
            End Sub
        AddHandler AppDomain.CurrentDomain.DomainUnload, removeHome
        AddHandler AppDomain.CurrentDomain.ProcessExit, removeHome
        Return folder
    End Function

    ''' <summary>Type names of the windows closed by the timer, in order.</summary>
    Public ReadOnly Property Windows As New List(Of String)
    Public Property Form As MainForm
    Public Property ShownDone As Boolean

    Public Sub New()
        Directory.CreateDirectory(filesHome)
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistrationKeyPath)
            savedFirstRun = key.GetValue(FirstRunValueName)
        End Using
        EnsureUiThread()
    End Sub

    ''' <summary>Stores the trial start as the program does (UTC, round-trip format), or a raw value.</summary>
    Public Shared Sub SetFirstRun(ByVal value As String)
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistrationKeyPath)
            key.SetValue(FirstRunValueName, value, RegistryValueKind.String)
        End Using
    End Sub

    Public Shared Function FirstRunDaysAgo(ByVal days As Double) As String
        Return DateTime.UtcNow.AddDays(-days).ToString("o", Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Sub EnsureUiThread()
        If uiThread IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        Dim thread As New Thread(
            Sub()
                uiThread = New Control()
                uiThread.CreateControl()
                ready.Set()
                System.Windows.Forms.Application.Run()
            End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        ready.WaitOne()
    End Sub

    ''' <summary>Runs an action on the UI thread and waits for it; its exception is thrown here.</summary>
    Public Sub OnUi(ByVal action As Action)
        Dim err As Exception = Nothing
        uiThread.Invoke(New Action(
            Sub()
                Try
                    action()
                Catch ex As Exception
                    err = ex
                End Try
            End Sub))
        If err IsNot Nothing Then Throw New TargetInvocationException(err)
    End Sub

    ''' <summary>
    ''' Starts the program and shows its main form; returns once the form's Shown handling and the work it posts
    ''' are done (the splash screen gone, or the form closed), or after 60 seconds.
    ''' </summary>
    Public Sub StartAndShow()
        RunUntil(
            Sub()
                Form = WellaBexApp.Initialize(WellaBexAppMode.PE)
                AddHandler Form.Shown, Sub() ShownDone = True
                Form.Show()
            End Sub,
            Function() ShownDone AndAlso (Form.IsDisposed OrElse WellaBexApp.splash Is Nothing))
    End Sub

    ''' <summary>
    ''' Runs start on the UI thread and keeps the message loop going (closing every other window) until done
    ''' holds, checked 10 times a second, or 60 seconds have passed.
    ''' </summary>
    Public Sub RunUntil(ByVal start As Action, ByVal done As Func(Of Boolean))
        Dim finished As New ManualResetEvent(False)
        Dim err As Exception = Nothing
        Dim started As DateTime = DateTime.Now
        uiThread.BeginInvoke(New Action(
            Sub()
                Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler timer.Tick,
                    Sub()
                        CloseOtherWindows()
                        Dim isDone As Boolean
                        Try
                            isDone = done() OrElse DateTime.Now - started > TimeSpan.FromSeconds(60)
                        Catch ex As Exception
                            err = ex
                            isDone = True
                        End Try
                        If isDone Then
                            timer.Dispose()
                            finished.Set()
                        End If
                    End Sub
                timer.Start()
                Try
                    start()
                Catch ex As Exception
                    err = ex
                    timer.Dispose()
                    finished.Set()
                End Try
            End Sub))
        finished.WaitOne()
        If err IsNot Nothing Then Throw New TargetInvocationException(err)
    End Sub

    Private Sub CloseOtherWindows()
        For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            If f Is Form OrElse TypeOf f Is SplashScreen OrElse Not f.Visible Then Continue For
            Windows.Add(f.GetType().Name)
            f.Close()
        Next
    End Sub

    ''' <summary>Raises the main command manager's CommandClick for the command with that key, as a click does.</summary>
    Public Sub ClickCommand(ByVal key As String)
        Dim manager = DirectCast(GetType(MainForm).GetProperty("commandManager", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Form), Janus.Windows.UI.CommandBars.UICommandManager)
        Dim command = manager.Commands(key)
        Assert.NotNull(command)
        Dim raise = GetType(Janus.Windows.UI.CommandBars.UICommandManager).GetMethod("OnCommandClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        raise.Invoke(manager, {New Janus.Windows.UI.CommandBars.CommandEventArgs(command)})
    End Sub

    ''' <summary>The main form's command of that key (commandManager.Commands).</summary>
    Public Function Command(ByVal key As String) As Janus.Windows.UI.CommandBars.UICommand
        Dim manager = DirectCast(GetType(MainForm).GetProperty("commandManager", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Form), Janus.Windows.UI.CommandBars.UICommandManager)
        Return manager.Commands(key)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            OnUi(
                Sub()
                    For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
                        If TypeOf f Is SplashScreen Then Continue For
                        f.Dispose()
                    Next
                End Sub)
        Finally
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistrationKeyPath)
                If savedFirstRun Is Nothing Then
                    key.DeleteValue(FirstRunValueName, False)
                Else
                    key.SetValue(FirstRunValueName, savedFirstRun, RegistryValueKind.String)
                End If
            End Using
        End Try
    End Sub

End Class
