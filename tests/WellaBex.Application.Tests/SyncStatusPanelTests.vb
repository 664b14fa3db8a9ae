Imports System.Reflection
Imports System.Windows.Forms
Imports Janus.Windows.UI.StatusBar
Imports Xunit

''' <summary>
''' The sync status panel of the main form after a failed synchronization (WellaBexApp.RegisterSyncException, as the
''' synchronization window reports it), double-clicked: a failure for the credentials opens AskSyncCredentialsForm,
''' any other failure its error box.
''' </summary>
Public Class SyncStatusPanelTests

    <Theory>
    <InlineData("LOGINFAILED", "AskSyncCredentialsForm")>
    <InlineData("FailedAuthentication", "AskSyncCredentialsForm")>
    <InlineData("SERVERDOWN", "MessageBoxForm")>
    Public Sub DoubleClick_CredentialsFailureAsksForCredentials_OtherFailureShowsIt(ByVal errorCode As String, ByVal window As String)
        Using scenario As New ProgramScenario()
            ProgramScenario.SetFirstRun(ProgramScenario.FirstRunDaysAgo(1))
            scenario.StartAndShow()
            Dim before As Integer = scenario.Windows.Count
            Dim clicked As Boolean = False

            scenario.RunUntil(
                Sub()
                    WellaBexApp.RegisterSyncException(New NotifyUserException("Login failed.", "refused") With {.ErrorCode = errorCode})
                    ' The window inside xvfb-run's 640x480 screen, so that the pointer can be put on its status bar (a size saved
                    ' by an earlier run may reach below the screen).
                    scenario.Form.WindowState = FormWindowState.Normal
                    scenario.Form.Bounds = New Rectangle(0, 0, 600, 400)
                    Dim bar = DirectCast(GetType(MainForm).GetProperty("uisbMainForm", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(scenario.Form), UIStatusBar)
                    Dim panel As UIStatusBarPanel = bar.Panels("SyncStatus")
                    ' The pointer on the panel, then the double-click there.
                    Dim at As Point = Enumerable.Range(0, bar.Width).Select(Function(x) New Point(x, bar.Height \ 2)).First(Function(p) bar.GetPanelAt(p) Is panel)
                    Cursor.Position = bar.PointToScreen(at)
                    clicked = True
                    GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(bar, {New MouseEventArgs(MouseButtons.Left, 2, at.X, at.Y, 0)})
                End Sub, Function() clicked AndAlso scenario.Windows.Count > before)

            Assert.Equal({window}, scenario.Windows.Skip(before))
        End Using
    End Sub

End Class
