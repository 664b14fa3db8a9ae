Imports Xunit

''' <summary>
''' The program's start (WellaBexApp.Initialize and the main form's Shown handling) and the main form's command
''' handler, run as WellaBex.exe runs them, without a database: the log-on dialog shows and is closed.
''' </summary>
Public Class ProgramStartTests

    <Fact>
    Public Sub Initialize_ReturnsMainFormWithFoldersAccountsFirst()
        Using scenario As New ProgramScenario()
            ProgramScenario.SetFirstRun(ProgramScenario.FirstRunDaysAgo(1))
            scenario.OnUi(Sub() scenario.Form = WellaBexApp.Initialize(WellaBexAppMode.PE))

            Assert.NotNull(scenario.Form)
            Assert.Same(scenario.Form, WellaBexApp.MainForm)
            Assert.Equal(WellaBexAppMode.PE, WellaBexApp.Mode)
            Dim folders = WellaBexApp.RootFolder.Folders.Cast(Of ApplicationFolder)().Select(Function(f) f.GetType()).ToList()
            Assert.Equal({GetType(AccountsFolderDevX), GetType(ContactsFolderDevX), GetType(OpportunitiesFolder),
                          GetType(QuotationsFolder), GetType(ActivitiesFolder), GetType(SalesFolder), GetType(MeetingsFolder),
                          GetType(DashboardsFolder), GetType(CasesFolder), GetType(LeadsFolderDevX), GetType(CampaignsFolder)}, folders)

            ' A folder shown for the first time shows its first view, in that view's control.
            Dim accounts = WellaBexApp.RootFolder.AccountsFolder
            scenario.OnUi(Sub() Assert.Same(accounts.Views(0), accounts.CurrentView))
            scenario.OnUi(Sub() Assert.IsType(Of AccountsDevXGridView)(accounts.CurrentContentView))
        End Using
    End Sub

    ''' <summary>
    ''' A trial over (started 31 days ago) or with an unreadable start: the registration box shows, and closing it
    ''' closes the main form.
    ''' </summary>
    <Theory>
    <InlineData(31.0, Nothing)>
    <InlineData(400.0, Nothing)>
    <InlineData(0.0, "not a date")>
    Public Sub Shown_TrialOver_RegistrationBoxRefusedClosesMainForm(ByVal daysAgo As Double, ByVal rawValue As String)
        Using scenario As New ProgramScenario()
            ProgramScenario.SetFirstRun(If(rawValue, ProgramScenario.FirstRunDaysAgo(daysAgo)))
            Assert.Equal(0, WellaBexApp.DaysLeft())

            scenario.StartAndShow()

            ' Only the registration box: the start goes no further (no log-on dialog, no error box).
            Assert.Equal({"RegistrationBox"}, scenario.Windows)
            Assert.True(scenario.Form.IsDisposed)
        End Using
    End Sub

    ''' <summary>Inside the trial the main form goes on to the log-on dialog (there is no database yet).</summary>
    <Theory>
    <InlineData(0.0, 30)>
    <InlineData(29.5, 1)>
    Public Sub Shown_InsideTrial_GoesOnToLogOn(ByVal daysAgo As Double, ByVal expectedDaysLeft As Integer)
        Using scenario As New ProgramScenario()
            ProgramScenario.SetFirstRun(ProgramScenario.FirstRunDaysAgo(daysAgo))
            Assert.Equal(expectedDaysLeft, WellaBexApp.DaysLeft())

            scenario.StartAndShow()

            Assert.Equal({"ServerDatabaseForm"}, scenario.Windows)
            Assert.False(scenario.Form.IsDisposed)
            Assert.True(scenario.Form.Visible)
            Assert.Null(WellaBexApp.splash)
        End Using
    End Sub

    ''' <summary>
    ''' The command handler runs the command of the clicked key: each opens its own dialog, which is closed. (Preferences
    ''' needs a logged-on database: its dialog reads the user from it.)
    ''' </summary>
    <Theory>
    <InlineData("cmdAbout", "AboutBox")>
    <InlineData("cmdRegistration", "RegistrationBox")>
    Public Sub CommandClick_RunsCommandByKey(ByVal key As String, ByVal dialog As String)
        Using scenario As New ProgramScenario()
            ProgramScenario.SetFirstRun(ProgramScenario.FirstRunDaysAgo(1))
            scenario.StartAndShow()
            Dim before As Integer = scenario.Windows.Count
            Dim clicked As Boolean = False

            scenario.RunUntil(Sub()
                                  scenario.ClickCommand(key)
                                  clicked = True
                              End Sub, Function() clicked)

            Assert.Equal({dialog}, scenario.Windows.Skip(before))
            Assert.False(scenario.Form.IsDisposed)
        End Using
    End Sub

    ''' <summary>A command switched off (Enabled False) does nothing when its click still arrives.</summary>
    <Fact>
    Public Sub CommandClick_DisabledCommand_DoesNothing()
        Using scenario As New ProgramScenario()
            ProgramScenario.SetFirstRun(ProgramScenario.FirstRunDaysAgo(1))
            scenario.StartAndShow()
            Dim before As Integer = scenario.Windows.Count
            Dim clicked As Boolean = False

            scenario.RunUntil(Sub()
                                  scenario.Command("cmdAbout").Enabled = Janus.Windows.UI.InheritableBoolean.False
                                  scenario.ClickCommand("cmdAbout")
                                  clicked = True
                              End Sub, Function() clicked)

            Assert.Empty(scenario.Windows.Skip(before))
        End Using
    End Sub

    ''' <summary>
    ''' Opening a file (StartShellEx: an attachment's title, an export) that may not be written: the wait for a file
    ''' still being written ends and the file goes to the system, which Mono here refuses with the program's own
    ''' message. Linux's immutable attribute stands for the read-only one, as it holds for root too.
    ''' </summary>
    <Fact>
    Public Sub ShellEx_ReadOnlyFile_IsHandedToTheSystem()
        Dim fileName As String = IO.Path.GetTempFileName()
        Process.Start("chattr", "+i """ & fileName & """").WaitForExit()
        Try
            Dim data As Object = Activator.CreateInstance(GetType(MainForm).GetNestedType("ShellExProcessData", Reflection.BindingFlags.NonPublic), True)
            Dim runInner As Reflection.MethodInfo = data.GetType().GetMethod("RunInner", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)

            Dim err As Exception = Record.Exception(Sub() runInner.Invoke(data, {fileName}))

            If err IsNot Nothing Then Assert.IsType(Of NotifyUserException)(err.InnerException)
        Finally
            Process.Start("chattr", "-i """ & fileName & """").WaitForExit()
            IO.File.Delete(fileName)
        End Try
    End Sub

End Class
