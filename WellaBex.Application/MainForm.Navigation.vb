' Routes navigation-pane selections to application folders, restores the main window's state, size
' and position from saved settings, and builds the Go menu and notification popups.
' InitializeMainForm handles single-version commands and window geometry. InitializeView links
' each root folder to its navigator panel, applies the user's permissions, builds commands, picks
' the saved current folder and finally sets initialized. panelManager_GroupSelectedPanelChanged
' checks that flag before switching folders. Go To commands carry the folder name in Tag and send
' clicks through DynamicCommandDispatcher, which only records the arguments and starts
' tmrRunCommand. Notification bitmaps are cached in a shared dictionary keyed by MessageBoxIcon.
Option Strict Off
Option Explicit On

Imports WellaBex.WinControls.JanusControls
Imports WellaBex.CommonData.Constants
Imports WellaBex.BusinessLayer.BusinessObjects
Imports Janus.Windows.Schedule
Imports WellaBex.BusinessLayer
Imports System.ComponentModel
Imports GCF.Interop
Imports Janus.Windows.UI.CommandBars

Imports WellaBex.CommonData
Imports WellaBex.WinControls.DevExport
Imports WellaBex.Wcf.Interface
Imports DevExpress.XtraSpellChecker
Imports WellaBex.WinControls.Integration
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports WellaBex.Integration.OutlookSync
Imports WellaBex.LocalDb
Imports WellaBex.BusinessLayer.Services
Imports DevExpress.XtraBars.Alerter
Imports System.Text.RegularExpressions

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Implements IContentControl, INotificationService

    ''' <summary>
    ''' Shown by ShowNotification with this form as owner; declared WithEvents so its events can be
    ''' handled in this class.
    ''' </summary>
    Private WithEvents alertControl As DevExpress.XtraBars.Alerter.AlertControl

    ''' <summary>
    ''' Shared, so every MainForm instance uses one bitmap per icon kind; entries are created lazily
    ''' by ShowNotification and never removed.
    ''' </summary>
    Private Shared dictNotifyIcons As New System.Collections.Generic.Dictionary(Of MessageBoxIcon, Bitmap)
    ''' <summary>
    ''' Multiline makes ^ anchor at each line start, so the pattern matches a semicolon that opens a
    ''' line after optional whitespace, e.g. "  ;" on the second line of "a" &amp; vbLf &amp; "
    ''' ;b".
    ''' </summary>
    Private Shared ReadOnly regex_split_scripts As New Regex("^\s*;", RegexOptions.Multiline)

    ''' <summary>
    ''' Does nothing until InitializeView has set initialized. After that, the newly selected
    ''' navigator panel decides CurrentFolder, and most branches then call BindCustomTabs on the
    ''' chosen folder.
    ''' </summary>
    Private Sub panelManager_GroupSelectedPanelChanged(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.Dock.GroupSelectedPanelChangedEventArgs) Handles panelManager.GroupSelectedPanelChanged
        ' Repaint of pnlBack is suppressed only while the folder is swapped; the disposable
        ' returned here ends that scope at End Using.
        Using UIUtils.DisableRepaint(Me.pnlBack, False, True)
            If initialized Then
                If e.SelectedPanel Is uipAccounts Then
                    ' Accounts, Contacts and Leads prefer the form's own folder property and fall
                    ' back to the RootFolder folder when it is Nothing. BindCustomTabs runs on
                    ' whichever folder was chosen.
                    Dim folder As ApplicationFolder = Me.Accountsfolder
                    If folder IsNot Nothing Then
                        Me.CurrentFolder = folder
                    Else
                        folder = RootFolder.AccountsFolder
                        Me.CurrentFolder = folder
                    End If
                    folder.TabsControl.BindCustomTabs()
                ElseIf e.SelectedPanel Is uipContacts Then
                    Dim folder As ApplicationFolder = Me.Contactsfolder
                    If folder IsNot Nothing Then
                        Me.CurrentFolder = folder
                    Else
                        folder = RootFolder.ContactsFolder
                        Me.CurrentFolder = folder
                    End If
                    folder.TabsControl.BindCustomTabs()
                ElseIf e.SelectedPanel Is uipOpportunities Then
                    Dim folder As OpportunitiesFolder = RootFolder.OpportunitiesFolder
                    Me.CurrentFolder = folder
                    folder.TabsControl.BindCustomTabs()
                ElseIf e.SelectedPanel Is uipQuotations Then
                    Dim folder As QuotationsFolder = RootFolder.QuotationsFolder
                    Me.CurrentFolder = folder
                    folder.TabsControl.BindCustomTabs()
                ElseIf e.SelectedPanel Is uipSales Then
                    Dim folder As SalesFolder = RootFolder.SalesFolder
                    Me.CurrentFolder = folder
                    folder.TabsControl.BindCustomTabs()
                ElseIf e.SelectedPanel Is uipLeads Then
                    Dim folder As ApplicationFolder = Me.Leadsfolder
                    If folder IsNot Nothing Then
                        Me.CurrentFolder = folder
                        ' Only for Leads, and only when the form property supplied the folder, is
                        ' its current content view rebound to the folder's data provider.
                        folder.CurrentContentView.SetDataProvider(folder.DataProvider)
                    Else
                        folder = RootFolder.LeadsFolder
                        Me.CurrentFolder = folder
                    End If
                    folder.TabsControl.BindCustomTabs()
                ElseIf e.SelectedPanel Is uipCases Then
                    Dim folder As CasesFolder = RootFolder.CasesFolder
                    Me.CurrentFolder = folder
                    folder.TabsControl.BindCustomTabs()
                ElseIf e.SelectedPanel Is uipCampaigns Then
                    Dim folder As CampaignsFolder = RootFolder.CampaignsFolder
                    Me.CurrentFolder = folder
                    folder.TabsControl.BindCustomTabs()
                ElseIf e.SelectedPanel Is uipActivities Then
                    ' Activities is handed to OnActivitiesPanelSelected. Meetings and Dashboards
                    ' set the folder without binding custom tabs.
                    Me.OnActivitiesPanelSelected()
                ElseIf e.SelectedPanel Is uipMeetings Then
                    Me.CurrentFolder = RootFolder.MeetingsFolder

                ElseIf e.SelectedPanel Is uipDashboards Then
                    Me.CurrentFolder = RootFolder.DashboardsFolder
                End If

            End If
        End Using

        ' Runs even before initialization; any detail view shorter than 100 pixels gets a forced
        ' layout pass.
        Dim detailView As DetailControl = Me.CurrentDetailView
        If detailView IsNot Nothing AndAlso detailView.Height < 100 Then
            '2010-03-29 - Estimation of saved content view layout: Mismash the assumed layout...
            detailView.PerformLayout()
        End If

        ' Refresh is outside the Using block, so it runs after the repaint scope has been
        ' disposed.
        Me.pnlBack.Refresh()

    End Sub

    ''' <summary>
    ''' Raised before the selection moves, so IsCurrentFolderSaved acts on the folder that is still
    ''' current.
    ''' </summary>
    Private Sub panelManager_GroupSelectedPanelChanging(ByVal sender As Object, ByVal e As Janus.Windows.UI.Dock.GroupSelectedPanelChangingEventArgs) Handles panelManager.GroupSelectedPanelChanging
        'NOTE: needed to eliminate extremely slow behaviour in Accounts and Contacts tabs, when switching from one tab to another
        Me.IsCurrentFolderSaved(False)
    End Sub

    ''' <summary>
    ''' Only the Edit key is mapped, to image index 2 of imgToolbars. Every other key throws
    ''' NotSupportedException, so callers must pass a mapped key.
    ''' </summary>
    Public Function GetToolbarImage(ByVal key As MainToolbarImageKey) As Image
        Select Case key
            Case MainToolbarImageKey.Edit
                Return Me.imgToolbars.Images(2)

            Case Else
                Throw New NotSupportedException

        End Select
    End Function

    ''' <summary>
    ''' Keeps the View menu commands in step with the docking panels: a command is checked exactly
    ''' when its panel is open. For the details and tabs panes, the current content view's Show
    ''' flags are updated too.
    ''' </summary>
    Private Sub panelManager_PanelClosedChanged(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.Dock.PanelActionEventArgs) Handles panelManager.PanelClosedChanged
        If e.Panel Is Me.uipNavigator Then
            Me.cmdViewNavigationPane.IsChecked = Not e.Panel.Closed
        ElseIf e.Panel Is Me.uipContentDetails Then
            Me.cmdViewDetailsPane.IsChecked = Not e.Panel.Closed
            If Not IsNothing(Me.CurrentContentView) Then
                Me.CurrentContentView.ShowDetailsPanel = Me.cmdViewDetailsPane1.IsChecked
            End If
        ElseIf e.Panel Is Me.uipContentTabs Then
            Me.cmdViewTabsPane.IsChecked = Not e.Panel.Closed
            If Not IsNothing(Me.CurrentContentView) Then
                Me.CurrentContentView.ShowTabsPanel = Me.cmdViewTabsPane.IsChecked
            End If
        End If

        ' The scan includes the panel that just closed. If every child of uipNavigator is now
        ' closed, Closed is set back to False, so the last open child cannot stay closed. With
        ' three children where two are already closed, closing the third reopens it.
        If e.Panel.Parent Is Me.uipNavigator AndAlso e.Panel.Closed Then
            Dim allClosed As Boolean = True

            For Each b As Janus.Windows.UI.Dock.UIPanelBase In e.Panel.Parent.Controls
                If Not b.Closed Then
                    allClosed = False
                    Exit For
                End If
            Next
            e.Panel.Closed = Not allClosed  ' for "fix" only
        End If

    End Sub


    ''' <summary>
    ''' Builds an AlertInfo from title and message, attaches the cached bitmap for the icon
    ''' (creating it on first use), and shows it through alertControl with this form as owner.
    ''' </summary>
    Public Sub ShowNotification(ByVal title As String, ByVal message As String, ByVal icon As MessageBoxIcon) Implements INotificationService.ShowNotification
        Dim info As New AlertInfo(title, message)
        If Not dictNotifyIcons.ContainsKey(icon) Then
            Dim b As Bitmap = Nothing
            ' In MessageBoxIcon, Error shares its value with Hand and Stop, Warning with
            ' Exclamation, and Information with Asterisk, so those aliases land in the same cases.
            ' None matches no case, so Nothing is cached and that alert shows no image.
            Select Case icon
                Case MessageBoxIcon.Information
                    b = SystemIcons.Asterisk.ToBitmap
                Case MessageBoxIcon.Error
                    b = SystemIcons.Error.ToBitmap
                Case MessageBoxIcon.Warning
                    b = SystemIcons.Exclamation.ToBitmap
                Case MessageBoxIcon.Question
                    b = SystemIcons.Question.ToBitmap
            End Select
            dictNotifyIcons.Add(icon, b)
        End If
        info.Image = dictNotifyIcons(icon)
        alertControl.Show(Me, info)
    End Sub

    ''' <summary>
    ''' In the single version, the visible-calendars panel and the User status panel are hidden and
    ''' the sync, sync options and server database commands are removed. Otherwise all of them are
    ''' restored. The Contains checks keep repeated calls from adding duplicates.
    ''' </summary>
    Private Sub SetSingleTeamView()
        Dim isSingleVersion As Boolean = WellaBexApp.IsSingleVersion

        If isSingleVersion Then
            Me.uipVisibleCalendars.Closed = True
            Me.uisbMainForm.Panels("User").Visible = False
            If Me.commandManager.Commands.Contains(Me.cmdSync) Then
                Me.commandManager.Commands.Remove(Me.cmdSync)
            End If
            If Me.commandManager.Commands.Contains(Me.cmdSyncOptions) Then
                Me.commandManager.Commands.Remove(Me.cmdSyncOptions)
            End If
            If Me.commandManager.Commands.Contains(Me.cmdServerDatabase) Then
                Me.commandManager.Commands.Remove(Me.cmdServerDatabase)
            End If
        Else
            Me.uipVisibleCalendars.Closed = False
            Me.uisbMainForm.Panels("User").Visible = True
            If Not Me.commandManager.Commands.Contains(Me.cmdSync) Then
                Me.commandManager.Commands.Add(Me.cmdSync)
            End If
            If Not Me.commandManager.Commands.Contains(Me.cmdSyncOptions) Then
                Me.commandManager.Commands.Add(Me.cmdSyncOptions)
            End If
            If Not Me.commandManager.Commands.Contains(Me.cmdServerDatabase) Then
                Me.commandManager.Commands.Add(Me.cmdServerDatabase)
            End If
        End If
    End Sub

    Public Sub InitializeMainForm()
        SetSingleTeamView()

        ' Every saved state except Maximized, including Minimized, becomes Normal, so the form
        ' never opens minimized.
        Dim fws As FormWindowState = DirectCast(My.Settings.MainFormWindowState, FormWindowState)

        If fws <> FormWindowState.Maximized Then
            fws = FormWindowState.Normal
        End If
        Me.WindowState = fws

        If Me.WindowState = FormWindowState.Normal Then
            ' An empty Point counts as no saved location, so the designed StartPosition is kept. A
            ' location saved exactly at 0,0 is therefore not restored either.
            If My.Settings.MainFormLocation <> New Point Then
                Me.Location = My.Settings.MainFormLocation
                Me.StartPosition = FormStartPosition.Manual
            End If

            ' Screen.FromControl uses the location restored just above, so the saved position
            ' picks the monitor. The size is capped to that screen's bounds, e.g. a saved
            ' 2560x1440 on a 1920x1080 screen becomes 1920x1080. No saved size (first start) gives
            ' the MinimumSize, as Windows Forms on .NET clamps it (Mono does not).
            Dim savedSize As Size = My.Settings.MainFormSize
            Dim currentScreen As Screen = Screen.FromControl(Me)
            Dim screenBounds As Rectangle = currentScreen.Bounds

            Me.Size = New Size(Math.Max(Me.MinimumSize.Width, Math.Min(screenBounds.Width, savedSize.Width)), Math.Max(Me.MinimumSize.Height, Math.Min(screenBounds.Height, savedSize.Height)))

            ' WorkingArea excludes taskbars. The first two clamps keep at least 100 pixels of the
            ' top-left region inside the area; e.g. with a right edge of 1920, a saved Left of
            ' 1900 becomes 1820. The left and top clamps run last, so they win when the area is
            ' very small.
            Dim r As Rectangle = currentScreen.WorkingArea

            If Me.Left > r.Right - 100 Then
                Me.Left = r.Right - 100
            End If
            If Me.Top > r.Bottom - 100 Then
                Me.Top = r.Bottom - 100
            End If
            If Me.Left < r.Left Then
                Me.Left = r.Left
            End If
            If Me.Top < r.Top Then
                Me.Top = r.Top
            End If
        End If
    End Sub


    ''' <summary>
    ''' Must run before initialized is set, since it assigns CurrentFolder and builds menus that the
    ''' selection handler and Go menu rely on.
    ''' </summary>
    Private Sub InitializeView()
        RootFolder.AccountsFolder.NavigatorPanel = Me.uipAccounts
        RootFolder.ContactsFolder.NavigatorPanel = Me.uipContacts
        RootFolder.OpportunitiesFolder.NavigatorPanel = Me.uipOpportunities
        RootFolder.QuotationsFolder.NavigatorPanel = Me.uipQuotations
        RootFolder.ActivitiesFolder.NavigatorPanel = Me.uipActivities
        RootFolder.MeetingsFolder.NavigatorPanel = Me.uipMeetings
        RootFolder.SalesFolder.NavigatorPanel = Me.uipSales
        RootFolder.LeadsFolder.NavigatorPanel = Me.uipLeads
        RootFolder.CampaignsFolder.NavigatorPanel = Me.uipCampaigns
        RootFolder.CasesFolder.NavigatorPanel = Me.uipCases
        RootFolder.DashboardsFolder.NavigatorPanel = Me.uipDashboards

        Dim currentUser As User = User.GetUser(ConnectionManager.UserId)

        ' If no user record is found, the folders keep their current Enabled values. Dashboards
        ' and Campaigns' navigator link are set here, but Dashboards has no permission flag.
        If currentUser IsNot Nothing Then
            RootFolder.AccountsFolder.Enabled = currentUser.AllowAccounts
            RootFolder.ContactsFolder.Enabled = currentUser.AllowContacts
            RootFolder.OpportunitiesFolder.Enabled = currentUser.AllowOpportunities
            RootFolder.QuotationsFolder.Enabled = currentUser.AllowQuotations
            RootFolder.ActivitiesFolder.Enabled = currentUser.AllowActivities
            RootFolder.MeetingsFolder.Enabled = currentUser.AllowCalendar
            RootFolder.SalesFolder.Enabled = currentUser.AllowSales
            RootFolder.LeadsFolder.Enabled = currentUser.AllowLeads
            RootFolder.CasesFolder.Enabled = currentUser.AllowCases
            RootFolder.CampaignsFolder.Enabled = currentUser.AllowCampaigns
        End If

        ' Must follow the Enabled assignments: CreateGoToCommand skips disabled folders, so
        ' building earlier would list folders the user is not allowed to open.
        Me.CreateAddNewCommands()
        Me.CreateGoToCommands()

        Me.CreateVisualStyleColors()

        Me.SetGridEXTreeProperties(treeActivities)
        Me.CreateTreeNode(treeActivities, RootFolder.ActivitiesFolder)

        Me.treeActivities.Row = 1

        GlobalCache.Instance.Initialize()

        ' With no saved folder name, startup opens Accounts; otherwise the saved name is resolved
        ' through RootFolder.Find.
        If String.IsNullOrEmpty(My.Settings.MainFormCurrentFolder) Then
            Me.CurrentFolder = RootFolder.AccountsFolder
        Else
            Me.CurrentFolder = RootFolder.Find(My.Settings.MainFormCurrentFolder)
        End If

        ' Status bar and navigation pane visibility come from settings via the command check
        ' state. The toolbar instead follows cmdViewStandard's current state.
        Me.cmdViewStatusBar.IsChecked = My.Settings.MainFormStatusBar

        Me.uisbMainForm.Visible = cmdViewStatusBar.IsChecked

        Me.cmdViewNavigationPane.IsChecked = My.Settings.MainFormNavigationPanel

        Me.uipNavigator.Visible = Me.cmdViewNavigationPane.IsChecked

        Me.tbStandard.Visible = Me.cmdViewStandard.IsChecked

        CheckAutoSync()

        ' Set last, so panel selection changes raised during this setup do not switch folders.
        Me.initialized = True

    End Sub

    Private ReadOnly Property AdvancedOptionsEnabled() As Boolean
        Get
            ' An absent or unset debug bit counts as False.
            Return GCF.DebugOptions.GetBitDebugOption("MainFormShowsAdvancedTools").GetValueOrDefault(False)
        End Get
    End Property


    ''' <summary>
    ''' Completes the two-way link with InitializeView, which sets toolbar visibility from this
    ''' command.
    ''' </summary>
    Private Sub tbStandard_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbStandard.VisibleChanged
        Me.cmdViewStandard.IsChecked = tbStandard.Visible
    End Sub

    ''' <summary>
    ''' inStyleInitialization is True while the picker is filled and SelectedColor is assigned, and
    ''' Finally resets it even if an exception is thrown.
    ''' </summary>
    Private Sub CreateVisualStyleColors()
        Try
            Me.inStyleInitialization = True

            With Me.cmdVisualStyle1.GetUIColorPicker
                .ShowMoreColorsButton = False
                .AutomaticColor = Color.Empty

                ' Twelve entries in three columns give a four-row grid of 16x16 swatches: eleven
                ' tints with channels between 140 and 200, stepping around the hue circle, then a
                ' light grey.
                .Columns = 3
                .ColorItemSize = New System.Drawing.Size(16, 16)
                .AutomaticColor = Color.Empty

                .ColorEntries.Clear()

                .ColorEntries.Add(New Janus.Windows.EditControls.UIColorEntry(Color.FromArgb(200, 140, 140)))
                .ColorEntries.Add(New Janus.Windows.EditControls.UIColorEntry(Color.FromArgb(200, 170, 140)))
                .ColorEntries.Add(New Janus.Windows.EditControls.UIColorEntry(Color.FromArgb(200, 200, 140)))
                .ColorEntries.Add(New Janus.Windows.EditControls.UIColorEntry(Color.FromArgb(170, 200, 140)))
                .ColorEntries.Add(New Janus.Windows.EditControls.UIColorEntry(Color.FromArgb(140, 200, 140)))
                .ColorEntries.Add(New Janus.Windows.EditControls.UIColorEntry(Color.FromArgb(140, 200, 170)))
                .ColorEntries.Add(New Janus.Windows.EditControls.UIColorEntry(Color.FromArgb(140, 200, 200)))
                .ColorEntries.Add(New Janus.Windows.EditControls.UIColorEntry(Color.FromArgb(140, 170, 200)))
                .ColorEntries.Add(New Janus.Windows.EditControls.UIColorEntry(Color.FromArgb(140, 140, 200)))
                .ColorEntries.Add(New Janus.Windows.EditControls.UIColorEntry(Color.FromArgb(170, 140, 200)))
                .ColorEntries.Add(New Janus.Windows.EditControls.UIColorEntry(Color.FromArgb(200, 140, 200)))
                .ColorEntries.Add(New Janus.Windows.EditControls.UIColorEntry(Color.FromArgb(200, 200, 200)))

                ' Selected after the entries exist, so the saved color can match one of them.
                .SelectedColor = My.Settings.MainFormStyleColor

            End With


        Finally
            Me.inStyleInitialization = False
        End Try
    End Sub

    ''' <summary>
    ''' The submenu is cleared and rebuilt each time. It lists Accounts to Sales, a separator, each
    ''' direct Activities subfolder, a separator, Meetings, a separator, then Dashboards. Leads,
    ''' Cases and Campaigns get no entry.
    ''' </summary>
    Private Sub CreateGoToCommands()
        For Each o As Object In Me.cmdGo.Commands
            RemoveHandler Me.cmdGo.Click, AddressOf Me.DynamicCommandDispatcher
        Next
        UIUtils.ClearCommands(Me.cmdGo.Commands)

        Me.CreateGoToCommand(RootFolder.AccountsFolder)
        Me.CreateGoToCommand(RootFolder.ContactsFolder)
        Me.CreateGoToCommand(RootFolder.OpportunitiesFolder)
        Me.CreateGoToCommand(RootFolder.QuotationsFolder)
        Me.CreateGoToCommand(RootFolder.SalesFolder)
        Me.cmdGo.Commands.AddSeparator()
        Me.CreateGoToCommands(RootFolder.ActivitiesFolder)
        Me.cmdGo.Commands.AddSeparator()
        Me.CreateGoToCommand(RootFolder.MeetingsFolder)
        Me.cmdGo.Commands.AddSeparator()
        Me.CreateGoToCommand(RootFolder.DashboardsFolder)
    End Sub

    ''' <summary>
    ''' Only direct children are added, not deeper levels, and the parent folder itself gets no
    ''' command.
    ''' </summary>
    Private Sub CreateGoToCommands(ByVal folder As ApplicationFolder)
        Dim subFolder As ApplicationFolder
        For Each subFolder In folder.Folders
            Me.CreateGoToCommand(subFolder)
        Next
    End Sub

    ''' <summary>
    ''' Disabled folders get no command. The key is "cmdGoTo" plus the folder name, e.g.
    ''' "cmdGoToContacts", and Tag keeps the bare name for GoToClick to resolve with
    ''' RootFolder.Find.
    ''' </summary>
    Private Sub CreateGoToCommand(ByVal folder As ApplicationFolder)
        If Not folder.Enabled Then Return
        Dim cmdGoTo As Janus.Windows.UI.CommandBars.UICommand
        cmdGoTo = New Janus.Windows.UI.CommandBars.UICommand("cmdGoTo" & folder.FolderName)
        cmdGoTo.Text = folder.FolderName
        cmdGoTo.ImageIndex = folder.ImageIndex
        cmdGoTo.Tag = folder.FolderName
        AddHandler cmdGoTo.Click, AddressOf DynamicCommandDispatcher
        Me.cmdGo.Commands.Add(cmdGoTo)

    End Sub

    ''' <summary>
    ''' Only the latest arguments are kept in dynamicArg, so a second click before the timer fires
    ''' replaces the first.
    ''' </summary>
    Private Sub DynamicCommandDispatcher(ByVal sender As Object, ByVal e As CommandEventArgs)
        dynamicArg = e
        Me.tmrRunCommand.Start()

    End Sub

    ''' <summary>
    ''' Tag names that RootFolder.Find cannot resolve are ignored. Update paints any pending
    ''' invalidated areas before the folder switch starts.
    ''' </summary>
    Private Sub GoToClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs)
        Dim folder As ApplicationFolder = RootFolder.Find(e.Command.Tag)
        If folder IsNot Nothing Then
            Me.Update()
            Me.CurrentFolder = folder
        End If
    End Sub

End Class
