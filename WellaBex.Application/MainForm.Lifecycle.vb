' Handles the main window's lifecycle and appearance. OnLoad calls the base first, which raises
' Load, so MainForm_Load builds the lookup panels, enables plugins and hooks background execution
' before the saved Janus visual style is applied. Shown runs the trial check and, when there is no
' connection, queues the local database view for later. Closing checks for attachment uploads
' still running, can synchronize, and saves window, folder and view settings. A hidden model grid
' registered with VisualStyleManager supplies themed grid colors, and the schedule owners list
' decides which resources the meetings schedule shows.
Imports System.Threading
Imports Csla
Imports WellaBex.DataLayer
Imports GCF.ControlFlow

Imports Janus.Windows.UI
Imports Janus.Windows.UI.Dock
Imports Janus.Windows.UI.CommandBars
Imports Janus.Windows.UI.StatusBar
Imports Janus.Windows.UI.Tab

Imports GCF
Imports GCF.EventServices
Imports GCF.UI

Imports WellaBex.Application.Common
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.CommonData.Metadata
Imports WellaBex.IntegrationServices
Imports WellaBex.WinControls
Imports WellaBex.WinControls.Integration
Imports WellaBex.WinControls.Skins.JanusSkins
Imports WellaBex.Wcf.Client
Imports WellaBex.Wcf.Interface
Imports WellaBex.Wcf.ServiceContracts
Imports WellaBex.Plugins.Common
Imports GCF.ServiceMap

Imports WellaBex.BusinessLayer.BusinessObjects
Imports DevExpress.XtraScheduler
Imports Janus.Windows.Common

Imports DevExpress.XtraScheduler.Drawing
Imports System.Globalization
Imports WellaBex.Wcf.Proxy
Imports WellaBex.Wcf.Common
Imports WellaBex.WinControls.JanusControls.UserAlert
Imports WellaBex.WinControls.JanusControls
Imports WellaBex.MeetingServer
Imports GCF.Services
Imports System.ComponentModel


Partial Public Class MainForm
  Inherits Form
  Implements IContentControl
  Implements INotificationService

  Public Sub DoRefresh()
    FullUpdate(RefreshMode.Default, False)
  End Sub

#Region "Integration"
#Region "Outlook"
#End Region

#End Region

  Private Sub commandManager_CommandCloseUp(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandCloseUp
  End Sub

  Private Sub commandManager_CommandControlValueChanged(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandControlValueChanged
    ' inStyleInitialization blocks this handler while styles are being set up in code, so that
    ' setup does not overwrite the saved scheme and color.
    If inStyleInitialization Then Return
    If e.Command.Key = cmdVisualStyle.Key Then
      ' A choice from the picker is always stored as the Custom scheme. If the picker's color is
      ' empty, SetVisualStyleColor falls back to Blue with AppWorkspace, and the saved pair
      ' (Custom, empty) gives the same result on the next start.
      Dim colorScheme As Office2007ColorScheme = Office2007ColorScheme.Custom
      Dim controlColor As Color = cmdVisualStyle1.GetUIColorPicker().SelectedColor
      SetVisualStyleColor(colorScheme, controlColor)
      My.Settings.MainFormStyleScheme = colorScheme
      My.Settings.MainFormStyleColor = controlColor
      ' Save runs right away, so the chosen style is kept even if the application later ends
      ' without passing through OnClosing.
      My.Settings.Save()
    End If
  End Sub

  Private Sub SetVisualStyleColor(ByVal colorScheme As Office2007ColorScheme, ByVal controlColor As Color)
    ' There are three cases. A named scheme with no color keeps that scheme, for example (Silver,
    ' Empty) gives Silver. An empty color with Custom gives Blue with AppWorkspace. Any non-empty
    ' color gives Custom with that color, for example (Silver, Red) gives Custom Red.
    If colorScheme <> Office2007ColorScheme.Custom AndAlso controlColor.IsEmpty Then
      VisualStyleManager.DefaultOffice2007ColorScheme = colorScheme
      If Not (controlColor.IsEmpty) Then VisualStyleManager.DefaultOffice2007CustomColor = controlColor
    ElseIf controlColor.IsEmpty Then
      VisualStyleManager.DefaultOffice2007ColorScheme = Office2007ColorScheme.Blue
      VisualStyleManager.DefaultOffice2007CustomColor = SystemColors.AppWorkspace
    Else
      VisualStyleManager.DefaultOffice2007ColorScheme = Office2007ColorScheme.Custom
      VisualStyleManager.DefaultOffice2007CustomColor = controlColor
    End If
    ' The model grid is registered again after the defaults change, so the colors GetControlColor
    ' reads from it follow the new scheme.
    If modelGrid IsNot Nothing Then
      VisualStyleManager.AddControl(modelGrid, False)
    End If
    UpdateBackColor()
    Exit Sub
  End Sub

  ''' <summary>
  ''' Turns one hex character into 0 to 15, ignoring case. Digits map by their offset from code 48,
  ''' and A to F by their offset from code 65 plus 10. For example "c" becomes "C", which is 67, and
  ''' 67 - 65 + 10 = 12. Any other character throws ArgumentException.
  ''' </summary>
  Private Shared Function FromHex(ByVal hex As String) As Integer
    Dim c As Integer = Asc(UCase(hex))
    Dim d As Integer = c - 48
    If d >= 0 AndAlso d <= 9 Then Return d
    d = c - 65
    If d >= 0 AndAlso d <= 5 Then Return d + 10
    Throw New ArgumentException(hex)
  End Function

  ''' <summary>
  ''' Reads the first six characters as RRGGBB pairs, each worth high*16 + low. For example "1A"
  ''' gives 1*16 + 10 = 26. FromArgb with three arguments makes the color fully opaque. A string
  ''' shorter than six characters makes Substring throw.
  ''' </summary>
  Private Shared Function ColorFromHex(ByVal hex As String) As Color
    Return Color.FromArgb(FromHex(hex.Substring(0, 1)) * 16 + FromHex(hex.Substring(1, 1)), FromHex(hex.Substring(2, 1)) * 16 + FromHex(hex.Substring(3, 1)), FromHex(hex.Substring(4, 1)) * 16 + FromHex(hex.Substring(5, 1)))
  End Function

  ''' <summary>
  ''' Colors come from a hidden SafeGridEX, made on first use and registered with
  ''' VisualStyleManager, so callers get the themed grid colors without a visible grid. An unmatched
  ''' mode or context returns Color.Empty.
  ''' </summary>
  Public Function GetControlColor(ByVal mode As ControlColorMode, ByVal context As ControlColorContext) As System.Drawing.Color
    If modelGrid Is Nothing Then
      modelGrid = New WinControls.SafeGridEX
      VisualStyleManager.AddControl(modelGrid, False)
    End If

    Dim formatStyle As Janus.Windows.GridEX.GridEXFormatStyle = Nothing
    Select Case mode
      Case ControlColorMode.GridEvenRow
        formatStyle = modelGrid.RowFormatStyle
      Case ControlColorMode.GridOddRow
        formatStyle = modelGrid.AlternatingRowFormatStyle
      Case ControlColorMode.GridSelectedRow
        formatStyle = modelGrid.SelectedFormatStyle
      Case ControlColorMode.GridHeader
        formatStyle = modelGrid.HeaderFormatStyle
    End Select

    If formatStyle IsNot Nothing Then
      Select Case context
        Case ControlColorContext.Background
          Return formatStyle.BackColor
        Case ControlColorContext.Foreground
          Return formatStyle.ForeColor
      End Select
    End If

    Return Color.Empty
  End Function

  ''' <summary>
  ''' Does nothing when no content view is active.
  ''' </summary>
  Public Sub EditCurrent()
    If mCurrentContentView IsNot Nothing Then
      mCurrentContentView.Edit()
    End If
  End Sub

#Region "Context Menus/Preview"

  Private Sub SetReadingPaneCommandSettings()
    Dim previewEnabled As Boolean = False

    If Not IsNothing(mCurrentFolder) Then
      If mCurrentFolder.Supports(FolderFeatures.DetailsPanel) Then
        previewEnabled = True
      Else
        previewEnabled = False
      End If
    End If

  End Sub

  ''' <summary>
  ''' Returns True when there is no connection, no current folder, no provider, or the provider is
  ''' not dirty. Otherwise it returns the result of UpdateCurrentFolder, so a False result means the
  ''' save of pending changes did not succeed.
  ''' </summary>
  Public Function IsCurrentFolderSaved(ByVal updateBindings As Boolean) As Boolean
    If Not ConnectionManager.IsConnection Then Return True
    Dim folder As ApplicationFolder = CurrentFolder
    If folder IsNot Nothing Then
      Dim provider As DataProvider = folder.DataProvider
      If (provider IsNot Nothing) AndAlso (provider.IsDirty) Then
        Return UpdateCurrentFolder(updateBindings)
      End If
    End If
    Return True
  End Function

  ''' <summary>
  ''' Nothing or an empty array hides the upload panel and clears InAsyncUpload. Otherwise the panel
  ''' shows a progress bar, or the joined LastError texts when any queue reports an error.
  ''' </summary>
  Private Sub ShowAsyncUploadStatus(ByVal queues As UploadQueueInfo())
    Dim panel As Janus.Windows.UI.StatusBar.UIStatusBarPanel = uisbMainForm.Panels("AsyncUploadStatus")
    If queues Is Nothing OrElse queues.Length = 0 Then
      panel.Visible = False
      My.Settings.InAsyncUpload = False
    Else
      My.Settings.InAsyncUpload = True
      Dim progress As Integer
      Dim bytesProcessed As Long
      Dim totalBytes As Long
      Dim lastError As String = Nothing
      Dim tooltip As String
      Dim queuesInProcess As Integer

      totalBytes = 0
      bytesProcessed = 0
      queuesInProcess = 0
      For Each item As UploadQueueInfo In queues
        queuesInProcess += 1
        If Not String.IsNullOrEmpty(item.LastError) Then
          If lastError IsNot Nothing Then lastError &= Environment.NewLine
          lastError &= item.LastError
        End If
        totalBytes += item.TotalBytes
        ' Math.Max keeps a queue whose BytesRemaining is larger than its TotalBytes from lowering
        ' the processed count.
        bytesProcessed += Math.Max(0, item.TotalBytes - item.BytesRemaining)
      Next

      If totalBytes > 0 Then
        ' Progress is held between 5 and 100, and CInt rounds half to even. For example, totals of
        ' 3,000,000 and 1,000,000 with 2,000,000 and 1,000,000 remaining give 1,000,000 of
        ' 4,000,000, which is 25%. A share of 1% is shown as 5%.
        progress = Math.Max(5, Math.Min(100, CInt(100 * bytesProcessed / totalBytes)))
      Else
        progress = 100
      End If
      tooltip = String.Format(
        "Processed {0:0}% of {1} pending queue(s), total {2:0}Mb remaining",
        progress, queuesInProcess, totalBytes / 1024 / 1024)
      If String.IsNullOrEmpty(lastError) Then
        panel.Text = ""
        panel.PanelType = StatusBarPanelType.ProgressBar
        If totalBytes <= 0 Then
          panel.ProgressBarValue = 100
        Else
          panel.ProgressBarValue = progress
        End If
        panel.ToolTipText = tooltip

      Else
        panel.Text = lastError
        panel.ToolTipText = tooltip & Environment.NewLine & lastError
        panel.PanelType = StatusBarPanelType.Text
      End If
      panel.Visible = True
    End If
  End Sub

  ''' <summary>
  ''' This method is registered in OnLoad as the Action(Of LoginResult) service, so it can be called
  ''' from any thread. Invoke runs it again on the UI thread.
  ''' </summary>
  Private Sub ShowIncompatibilities(ByVal values As LoginResult)
    If values.Incompatibilities Is Nothing OrElse Not values.Incompatibilities.Any Then Exit Sub
    If InvokeRequired Then
      Invoke(New Action(Of LoginResult)(AddressOf ShowIncompatibilities), values)
    Else
      ' inShowIncompatibilities keeps a second call from opening another message box while the
      ' first one is still open. The Finally block clears the flag even if showing the box throws.
      If inShowIncompatibilities Then Exit Sub
      Try
        inShowIncompatibilities = True
        Dim sb As New System.Text.StringBuilder("Your client application is not fully compatible!")
        Dim isUpgradeRequired As Boolean = False
        For Each item In values.Incompatibilities
          sb.AppendLine()
          If item.Deadline.HasValue Then
            ' A deadline still to come is written as an en-US long date, whatever the user's
            ' culture. A deadline of today or earlier is replaced by the passed-deadline warning.
            If item.Deadline.Value.Date > Today.Date Then
              sb.Append(String.Format(Globalization.CultureInfo.GetCultureInfo("en-US"), "By {0:D}: ", item.Deadline))
            Else
              sb.Append("DEADLINE HAS PASSED! ")
            End If
          End If
          sb.Append(item.ErrorDescription)

          Select Case item.IncompatibilityCode
            Case "UpgradeRequired"
              isUpgradeRequired = True
          End Select
        Next
        ' The OK/Cancel update prompt appears only when some item has the code UpgradeRequired and
        ' the updater is deployed. Otherwise the same text is shown with just OK.
        If isUpgradeRequired AndAlso WellaBexApp.UpdaterService.IsDeployed Then
          sb.AppendLine()
          sb.AppendLine()
          sb.Append("Do you want to run software update now?")
          If WellaBexApp.Show(sb.ToString(), Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.OK Then
            WellaBexApp.UpdaterService.CheckForUpdates()
          End If
        Else
          WellaBexApp.Show(sb.ToString(), Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
      Catch ex As Exception
        GCF.LogService.ShowEx(ex)
      Finally
        inShowIncompatibilities = False
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Without a deployed updater, the update commands and their separator are hidden, so the menu
  ''' offers no action that could not run.
  ''' </summary>
  Private Sub ShowCheckForUpdates()
    If Not WellaBexApp.UpdaterService.IsDeployed Then
      cmdCheckForUpdates.Visible = InheritableBoolean.False
      cmdCheckForUpdates.Enabled = InheritableBoolean.False
      cmdDownloadUpdates.Visible = InheritableBoolean.False
      SeparatorBeforeDownloadUpdates.Visible = InheritableBoolean.False
    End If
  End Sub

#End Region

#Region "Filtering"
  ''' <summary>
  ''' Returns five of the lookup views. The activity, opportunity, quotation, case and campaign
  ''' lookups are left out, so UpdateLookups does not refresh them.
  ''' </summary>
  Private Function GetLookups() As IEnumerable(Of IRefreshable)
    Return New List(Of IRefreshable) From {
      accountLookup,
      contactLookup,
      leadLookup,
      saleLookup,
      dashLookup}
  End Function

  ''' <summary>
  ''' This will update all of the lookups
  ''' </summary>
  Private Sub UpdateLookups()
    For Each view As IRefreshable In GetLookups()
      view.RefreshData()
    Next
  End Sub
#End Region

  Private dictAttachmentGrids As Dictionary(Of String, Janus.Windows.GridEX.GridEX)

#Region "Enter, Leave"
  Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Each lookup follows the same steps: a LookupControlWithCategories that fills its dock panel
    ' container is recorded in lookupControls and bound to a view. Views of their own type attach
    ' through Init, and TextLookupView receives the control in its constructor.
    accountLookup = New AccountLookupView
    Dim accountLookupControl As New LookupControlWithCategories With {.Dock = DockStyle.Fill}
    uipAccountLookupContainer.Controls.Add(accountLookupControl)
    lookupControls.Add(accountLookupControl)
    accountLookup.Init(accountLookupControl)

    contactLookup = New ContactLookupView
    Dim contactLookupControl As New LookupControlWithCategories With {.Dock = DockStyle.Fill}
    uipContactsTreeContainer.Controls.Add(contactLookupControl)
    lookupControls.Add(contactLookupControl)
    contactLookup.Init(contactLookupControl)

    Dim activityLookupControl As New LookupControlWithCategories() With {.Dock = DockStyle.Fill}
    uipActivitiesLookupContainer.Controls.Add(activityLookupControl)
    lookupControls.Add(activityLookupControl)
    activityLookup = New TextLookupView(activityLookupControl)

    Dim opportunityLookupControl As New LookupControlWithCategories() With {.Dock = DockStyle.Fill}
    uipOpportunitiesLookupContainer.Controls.Add(opportunityLookupControl)
    lookupControls.Add(opportunityLookupControl)
    opportunityLookup = New TextLookupView(opportunityLookupControl)

    Dim quotationLookupControl As New LookupControlWithCategories() With {.Dock = DockStyle.Fill}
    uipQuotationsLookupContainer.Controls.Add(quotationLookupControl)
    lookupControls.Add(quotationLookupControl)
    quotationLookup = New TextLookupView(quotationLookupControl)

    Dim saleLookupControl As New LookupControlWithCategories() With {.Dock = DockStyle.Fill}
    uipSalesLookupContainer.Controls.Add(saleLookupControl)
    lookupControls.Add(saleLookupControl)
    saleLookup = New SalesLookupView
    saleLookup.Init(saleLookupControl)

    Dim dashLookupControl As New LookupControlWithCategories() With {.Dock = DockStyle.Fill}
    uipDashboardsSelectContainer.Controls.Add(dashLookupControl)
    lookupControls.Add(dashLookupControl)
    dashLookup = New DashLookupView
    dashLookup.Init(dashLookupControl)

    Dim leadLookupControl As New LookupControlWithCategories() With {.Dock = DockStyle.Fill}
    uipLeadsLookupContainer.Controls.Add(leadLookupControl)
    lookupControls.Add(leadLookupControl)
    leadLookup = New LeadLookupView
    leadLookup.Init(leadLookupControl)

    Dim caseLookupControl As New LookupControlWithCategories() With {.Dock = DockStyle.Fill}
    uipCasesLookupContainer.Controls.Add(caseLookupControl)
    lookupControls.Add(caseLookupControl)
    caseLookup = New TextLookupView(caseLookupControl)

    Dim campaignLookupControl As New LookupControlWithCategories() With {.Dock = DockStyle.Fill}
    uipCampaignsLookupContainer.Controls.Add(campaignLookupControl)
    lookupControls.Add(campaignLookupControl)
    campaignLookup = New TextLookupView(campaignLookupControl)

    ' The plugin and update command visibility are set here, after all lookups exist. The handler
    ' is attached last, so from then on any ControlFlow execution that carries a message runs in
    ' the background.
    EnablePlugins()

    ShowCheckForUpdates()

    AddHandler GCF.ControlFlow.OnBeforeExecuteEvent, AddressOf OnBeforeExecuteEvent
  End Sub

  Private Sub EnablePlugins()
    Dim pluginManager As WellaBex.Plugins.IPluginManager = Nothing
    GCF.GetService(Of Plugins.IPluginManager)(pluginManager)
    qbPlugin = Nothing
    ' Only the first available plugin named "WellaBex.QuickBooksIntegration" is kept in qbPlugin.
    ' The QuickBooks command is visible exactly when such a plugin was found.
    For Each plugin In pluginManager.GetPlugins
      If qbPlugin Is Nothing AndAlso plugin.Name = "WellaBex.QuickBooksIntegration" AndAlso plugin.IsAvailable Then
        qbPlugin = plugin
      End If
    Next
    If qbPlugin Is Nothing Then
      cmdQBIntegration.Visible = InheritableBoolean.False
    Else
      cmdQBIntegration.Visible = InheritableBoolean.True
    End If
  End Sub

  ''' <summary>
  ''' An empty message lets the action run in the normal way. A message cancels the direct run and
  ''' passes the action, its argument and the message text to StartBackgroundTask.
  ''' </summary>
  Private Sub OnBeforeExecuteEvent(ByVal sender As Object, ByVal e As OnBeforeExecuteEventArgs)
    If String.IsNullOrEmpty(e.Message) Then
      Exit Sub
    End If

    Dim data As New GenericBackgroundTask With {.TextCore = e.Message, .Action = e.Action, .Argument = e.Argument}

    e.Cancel = True
    StartBackgroundTask(data)
  End Sub

  Private Sub MainForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
    Dim dateRun As DateTime?
    '//////////////////////////////////////////////////////////////////////////
    '
    '                           Trial Registration Check
    '
    '//////////////////////////////////////////////////////////////////////////
    If WellaBexApp.IsTrial AndAlso
       (WellaBexApp.DaysLeft(dateRun) <= 0) Then
      Using box = New RegistrationBox
        If dateRun.HasValue Then
          box.SetDate(dateRun.Value)
        End If
        If box.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
          Me.Close()
          Return
        End If
      End Using
    End If

    OnCurrentItemChanged()
    EnableCommands()


    Try
      If Not ConnectionManager.IsConnection Then
        DisableView()
        ' Posting to the UI SynchronizationContext makes ViewLocalDB run in a later message loop
        ' pass, after Shown has returned and the form is on screen with its view disabled.
        Dim uiContext As SynchronizationContext = SynchronizationContext.Current
        uiContext.Post(AddressOf ViewLocalDB, Nothing)
      End If
    Catch ex As Exception
      LogService.ShowEx(ex)
    End Try

  End Sub

  ''' <summary>
  ''' Overrides OnLoad event
  ''' </summary>
  ''' <param name="e">
  ''' An e.EventArgs argument.
  ''' </param>
  Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
    ' MyBase.OnLoad raises Load, so MainForm_Load has built the lookups before the styles and
    ' commands below are set.
    MyBase.OnLoad(e)
    pnlBack.Visible = False

    VisualStyleManager.AddControl(Me, True)

    DoVisualInitialization()
    Me.Text = WellaBexApp.ApplicationTitle

    ' Folder loading that needs a connection runs only when the initialized flag is set.
    If initialized Then
      DoNonVisialInitialization()
    End If

    cmdFillObjectByCombo.Visible = InheritableBoolean.False

    ' The command for a new local database is hidden when the loader factory for the root database
    ' folder cannot create databases.
    Dim loader As IDbLoaderFactory = ConnectionManager.DatabaseHelperInstance.GetFactory(BizUtils.RootDatabaseFolder)
    If Not loader.CanCreateNewDatabase Then
      cmdNewLocalDatabase.Visible = InheritableBoolean.False
    End If
    chkToggleShow.Checked = My.Settings.UseCondensedDetailFields

    Try
      ' Errors while registering the incompatibility callback are ignored, so a failed
      ' registration does not stop the form from loading.
      ServiceMap.RegisterService(Of Action(Of LoginResult))(AddressOf ShowIncompatibilities, False)
    Catch ex As Exception

    End Try
    ' Starts with the upload panel hidden and InAsyncUpload cleared until queue information is
    ' passed in.
    ShowAsyncUploadStatus(Nothing)

  End Sub

  Private Sub DoVisualInitialization()
    'https://www.janusdev.com/Topic1745.aspx
    VisualStyleManager.DefaultColorScheme = ""
    VisualStyleManager.ColorSchemes.Clear()

    Dim defaultColorScheme As JanusColorScheme = Nothing

    ' Create the "Default" color scheme.
    defaultColorScheme = New JanusColorScheme("Default")
    defaultColorScheme.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
    defaultColorScheme.UseThemes = True
    defaultColorScheme.Office2007ColorScheme = Office2007ColorScheme.Default

    ' Add the color scheme to the VisualStyleManager.ColorSchemes collection.
    VisualStyleManager.ColorSchemes.Add(defaultColorScheme)

    ' Set the default color scheme.
    VisualStyleManager.DefaultColorScheme = "Default"
    SetVisualStyleColor(My.Settings.MainFormStyleScheme, My.Settings.MainFormStyleColor)
  End Sub

  Private Sub DoNonVisialInitialization()
    If ConnectionManager.IsConnection Then
      WellaBexApp.RootFolder.MeetingsFolder.Load(False)
    End If

  End Sub

  Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
    ' The order matters here. Running uploads can cancel the close; an optional exclusive sync
    ' comes next; then IsShuttingDown is set and the current folder is saved before settings are
    ' written.
    Dim bIsBusy As Boolean
    bIsBusy = False
    For Each frm As frmUploadAttachments In Me.uploadAttachmentForms.Values
      If frm.BackgroundWorker1.IsBusy Then
        bIsBusy = True
        Exit For
      End If
    Next
    If bIsBusy Then
      ' Button2, which is Cancel, is the default button, so pressing Enter keeps the application
      ' open and the uploads running.
      If WellaBexApp.Show(Me, "One or more attachments are still being uploaded. Do you want to close application and abort uploading attachments?", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.OK Then
        e.Cancel = True
        Exit Sub
      End If
    End If
    ' Sync On Close synchronizes first, waiting for its end, as Sync On Open does on open; the
    ' closing form refreshes no view after it.
    If BusinessLayer.Settings.SyncOnClose AndAlso ConnectionManager.IsConnection Then
      ' closeStarted is set before Synchronize, so code that checks it can tell that this sync
      ' belongs to the close.
      closeStarted = True
      Synchronize(ClaritySyncMode.ForceExclusive, False)
    End If
    WellaBexApp.IsShuttingDown = True
    If ConnectionManager.IsConnection Then
      IsCurrentFolderSaved(False)
    End If

    My.Settings.MainFormWindowState = WindowState
    ' Location and size are stored only in the Normal state, so the bounds of a maximized or
    ' minimized window do not replace the restore bounds.
    If WindowState = FormWindowState.Normal Then
      My.Settings.MainFormLocation = Me.Location
      My.Settings.MainFormSize = Me.Size
    End If

    If Not mCurrentFolder Is Nothing Then
      My.Settings.MainFormCurrentFolder = mCurrentFolder.FolderName
    End If

    If Not CurrentContentView Is Nothing Then
      CurrentContentView.OnContentViewDeactivate()
    End If
    My.Settings.MainFormNavigationPanel = cmdViewNavigationPane.IsChecked
    My.Settings.MainFormStatusBar = cmdViewStatusBar.IsChecked

    My.Settings.Save()

    ' Only a failure in WellaBexApp.SaveAppSettings is logged and ignored. The close then goes on
    ' and reaches MyBase.OnClosing.
    Try
      WellaBexApp.SaveAppSettings()
    Catch ex As Exception
      LogService.Log(ex, "")
    End Try

    MyBase.OnClosing(e)
  End Sub

  Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
    MyBase.OnClosed(e)
  End Sub

#End Region

#Region "Print"

#End Region

#Region "Folders"

  Private Sub CreateTreeNode(ByVal grid As Janus.Windows.GridEX.GridEX, ByVal folder As ApplicationFolder)
    ' Binding a one-element array makes the folder the grid's single root record. ExpandRecords
    ' then opens its whole hierarchy.
    grid.DataSource = New ApplicationFolder() {folder}
    grid.ExpandRecords()
  End Sub

#End Region

#Region "File Sharing"
#End Region

#Region "Activation"

#End Region

#Region "Schedule Context Menu"

  'On row check state changed
  Private Sub ScheduleOwnersList_RowCheckStateChanged(sender As Object, e As Janus.Windows.GridEX.RowCheckStateChangeEventArgs) Handles ScheduleOwnersList.RowCheckStateChanged
    ' A row's check state is copied to the schedule resource with the same Id, and an Id of
    ' Nothing counts as Guid.Empty. A resource that is not yet in storage is first added from the
    ' list's data row.
    If TypeOf CurrentContentView Is MeetingsDevXScheduleView Then
      Dim objResource As Resource = e.Row.DataRow
      Dim meetingsSchedule As ScheduleControlCustomized = DirectCast(CurrentContentView, ScheduleDevXView).Schedule

      Dim ownerId As Guid = DirectCast(IIf(IsNothing(objResource.Id), Guid.Empty, objResource.Id), Guid)
      Dim res As Resource = meetingsSchedule.Storage.Resources.Items.FirstOrDefault(
        Function(ByVal ri As Resource) As Boolean
          Dim storageId As Guid = DirectCast(IIf(IsNothing(ri.Id), Guid.Empty, ri.Id), Guid)
          Return ownerId.Equals(storageId)
        End Function)
      If (res Is Nothing) Then
        meetingsSchedule.Storage.Resources.Add(objResource)
        res = objResource
      End If
      res.Visible = (e.CheckState = Janus.Windows.GridEX.RowCheckState.Checked)
    End If
  End Sub

  Private Sub ScheduleOwnersList_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ScheduleOwnersList.MouseDown

    ' A left click on a row switches that owner's visibility. The current user's own resource is
    ' always kept visible.
    If e.Button = MouseButtons.Left Then
      Dim iRow As Integer
      iRow = ScheduleOwnersList.RowPositionFromPoint(e.X, e.Y)

      If iRow >= 0 Then
        Dim currentRow As Janus.Windows.GridEX.GridEXRow = ScheduleOwnersList.GetRow(iRow)
        If Not IsNothing(currentRow) Then
          Dim objResource As Resource = currentRow.DataRow
          Dim ownerId As Guid
          Try
            Dim meetingsSchedule As ScheduleControlCustomized = DirectCast(CurrentContentView, ScheduleDevXView).Schedule
            ' Setting ResourcesPerPage to zero takes away the day view's fixed number of resources
            ' per page before the visibility check below.
            meetingsSchedule.Views.DayView.ResourcesPerPage = 0

            ownerId = DirectCast(IIf(IsNothing(objResource.Id), Guid.Empty, objResource.Id), Guid)
            If ownerId.Equals(WellaBexApp.UserId) Then
              objResource.Visible = True
            Else

              If objResource.Visible Then
                objResource.Visible = False
              Else
                Dim checkedCount As Integer
                ' With a positive ResourcesPerPage, a hidden resource is shown only if fewer
                ' resources than that number are visible. For example, with a limit of 3 and 3
                ' visible, the click does nothing.
                If meetingsSchedule.Views.DayView.ResourcesPerPage <= 0 Then
                  objResource.Visible = True
                Else
                  checkedCount = 0
                  For Each scheduleResource As Resource In meetingsSchedule.Storage.Resources.Items

                    If scheduleResource.Visible Then checkedCount += 1

                  Next

                  If checkedCount < meetingsSchedule.Views.DayView.ResourcesPerPage Then
                    objResource.Visible = True
                  End If

                End If
              End If
            End If

            ScheduleOwnersList.Refresh()
            Dim res As Resource = Nothing
            ' The chosen visibility is copied to the storage resource with the same Id, and the
            ' resource is added first if it is missing.
            res = meetingsSchedule.Storage.Resources.Items.FirstOrDefault(Function(ByVal ri As Resource) As Boolean
                                                                            Dim storageId As Guid = DirectCast(IIf(IsNothing(ri.Id), Guid.Empty, ri.Id), Guid)
                                                                            Return ownerId.Equals(storageId)
                                                                          End Function)
            If (res Is Nothing) Then
              meetingsSchedule.Storage.Resources.Add(objResource)
              res = objResource
            End If
            ' Any exception is caught, such as the InvalidCastException when the current view is
            ' not a ScheduleDevXView, and the click then has no further effect.
            res.Visible = objResource.Visible
          Catch ex As Exception
          End Try
        End If

      End If
    End If

  End Sub


#End Region

End Class
