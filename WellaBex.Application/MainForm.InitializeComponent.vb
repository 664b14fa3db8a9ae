Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim JanusLayoutReference1 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column0.Image")
        Dim GridEXLayout2 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme
        Dim JanusColorScheme2 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme
        Dim UIStatusBarPanel1 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel
        Dim UIStatusBarPanel2 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel
        Dim UIStatusBarPanel3 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel
        Dim UIStatusBarPanel4 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel
        Dim UIStatusBarPanel5 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel
        Dim UIStatusBarPanel6 As Janus.Windows.UI.StatusBar.UIStatusBarPanel = New Janus.Windows.UI.StatusBar.UIStatusBarPanel
        Me.LargeIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.panelManager = New Janus.Windows.UI.Dock.UIPanelManager(Me.components)
        Me.pnlBack = New System.Windows.Forms.Panel
        Me.chkToggleShow = New System.Windows.Forms.CheckBox
        Me.uipContentGroup = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipContentViewGroup = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipContent = New Janus.Windows.UI.Dock.UIPanel
        Me.uipContentContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uipContentTabs = New Janus.Windows.UI.Dock.UIPanel
        Me.uipContentTabsContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.tabsPager = New Janus.Windows.UI.Dock.UIPager
        Me.uipContentDetails = New Janus.Windows.UI.Dock.UIPanel
        Me.uipContentDetailsContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uipNavigator = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipAccounts = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipAccountLookup = New Janus.Windows.UI.Dock.UIPanel
        Me.uipAccountLookupContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uipAccountFolderView = New Janus.Windows.UI.Dock.UIPanel
        Me.uipAccountFolderViewContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.TreeFolderViewAccounts = New WellaBex.WinControls.JanusControls.TreeFolderView
        Me.uipContacts = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipContactsTree = New Janus.Windows.UI.Dock.UIPanel
        Me.uipContactsTreeContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uipContactFolderView = New Janus.Windows.UI.Dock.UIPanel
        Me.uipContactFolderViewContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.TreeFolderViewContacts = New WellaBex.WinControls.JanusControls.TreeFolderView
        Me.uipOpportunities = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipOpportunitiesLookup = New Janus.Windows.UI.Dock.UIPanel
        Me.uipOpportunitiesLookupContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uipOpportunitiesFolderView = New Janus.Windows.UI.Dock.UIPanel
        Me.uipOpportunitiesFolderViewContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uiOpportinitiesForecast = New Janus.Windows.UI.Dock.UIPanel
        Me.uiOpportinitiesForecastContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.gridForecast = New WellaBex.WinControls.SafeGridEX
        Me.uipQuotations = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipQuotationsLookup = New Janus.Windows.UI.Dock.UIPanel
        Me.uipQuotationsLookupContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uipQuotationsFolderView = New Janus.Windows.UI.Dock.UIPanel
        Me.uipQuotationsFolderViewContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uipSales = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipSalesLookup = New Janus.Windows.UI.Dock.UIPanel
        Me.uipSalesLookupContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uipActivities = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipActivitiesLookup = New Janus.Windows.UI.Dock.UIPanel
        Me.uipActivitiesLookupContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uipActivitiesTree = New Janus.Windows.UI.Dock.UIPanel
        Me.uipActivitiesTreeContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.treeActivities = New WellaBex.WinControls.SafeGridEX
        Me.imgToolbars = New System.Windows.Forms.ImageList(Me.components)
        Me.uipActivitiesFolderView = New Janus.Windows.UI.Dock.UIPanel
        Me.uipActivitiesFolderViewContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.ActivityDateFilter = New WellaBex.Application.DateFilter
        Me.uipMeetings = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipCalendarDateSelector = New Janus.Windows.UI.Dock.UIPanel
        Me.uipCalendarDateSelectorContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.lblSelectCurrentMonth = New System.Windows.Forms.LinkLabel
        Me.dateSelector = New DevExpress.XtraScheduler.DateNavigator
        Me.uipVisibleCalendars = New Janus.Windows.UI.Dock.UIPanel
        Me.uipVisibleCalendarsContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.ScheduleOwnersList = New WellaBex.WinControls.SafeGridEX
        Me.uipDashboards = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipDashboardsSelect = New Janus.Windows.UI.Dock.UIPanel
        Me.uipDashboardsSelectContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uipLeads = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipLeadsLookup = New Janus.Windows.UI.Dock.UIPanel
        Me.uipLeadsLookupContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uipCases = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipCasesLookup = New Janus.Windows.UI.Dock.UIPanel
        Me.uipCasesLookupContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uipCampaigns = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uipCampaignsLookup = New Janus.Windows.UI.Dock.UIPanel
        Me.uipCampaignsLookupContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.VisualStyleManager = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.commandManager = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.tbStandard = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.cmdNewItem1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewItem")
        Me.cmdOpen1 = New Janus.Windows.UI.CommandBars.UICommand("cmdOpen")
        Me.cmdSeparator1 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdPrint1 = New Janus.Windows.UI.CommandBars.UICommand("cmdPrint")
        Me.cmdPrintPreview1 = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintPreview")
        Me.cmdSeparator2 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdDelete1 = New Janus.Windows.UI.CommandBars.UICommand("cmdDelete")
        Me.cmdEdit1 = New Janus.Windows.UI.CommandBars.UICommand("cmdEdit")
        Me.cmdSave1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSave")
        Me.cmdSeparator3 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdRefresh2 = New Janus.Windows.UI.CommandBars.UICommand("cmdRefresh")
        Me.Separator3 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdSync2 = New Janus.Windows.UI.CommandBars.UICommand("cmdSync")
        Me.tbMainMenu = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.cmdFile1 = New Janus.Windows.UI.CommandBars.UICommand("cmdFile")
        Me.cmdView1 = New Janus.Windows.UI.CommandBars.UICommand("cmdView")
        Me.cmdGo1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGo")
        Me.cmdActions1 = New Janus.Windows.UI.CommandBars.UICommand("cmdActions")
        Me.cmdDbFile1 = New Janus.Windows.UI.CommandBars.UICommand("cmdDbFile")
        Me.cmdDatabase1 = New Janus.Windows.UI.CommandBars.UICommand("cmdDatabase")
        Me.cmdTools1 = New Janus.Windows.UI.CommandBars.UICommand("cmdTools")
        Me.cmdReports1 = New Janus.Windows.UI.CommandBars.UICommand("cmdReports")
        Me.cmdHelp1 = New Janus.Windows.UI.CommandBars.UICommand("cmdHelp")
        Me.cmdFile = New Janus.Windows.UI.CommandBars.UICommand("cmdFile")
        Me.cmdNewItem2 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewItem")
        Me.cmdSeparator4 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdPrint2 = New Janus.Windows.UI.CommandBars.UICommand("cmdPrint")
        Me.cmdPrintPreview2 = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintPreview")
        Me.SeparatorBeforeDownloadUpdates = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdDownloadUpdates1 = New Janus.Windows.UI.CommandBars.UICommand("cmdDownloadUpdates")
        Me.SeparatorBeforeExit = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdExit1 = New Janus.Windows.UI.CommandBars.UICommand("cmdExit")
        Me.cmdExit = New Janus.Windows.UI.CommandBars.UICommand("cmdExit")
        Me.cmdView = New Janus.Windows.UI.CommandBars.UICommand("cmdView")
        Me.cmdViewNavigationPane1 = New Janus.Windows.UI.CommandBars.UICommand("cdmViewNavigationPane")
        Me.cmdViewDetailsPane1 = New Janus.Windows.UI.CommandBars.UICommand("cmdViewDetailsPane")
        Me.cmdViewTabsPane1 = New Janus.Windows.UI.CommandBars.UICommand("cmdViewTabsPane")
        Me.cmdViewStatusBar1 = New Janus.Windows.UI.CommandBars.UICommand("cmdViewStatusBar")
        Me.cmdSeparator5 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdVisualStyle1 = New Janus.Windows.UI.CommandBars.UICommand("cmdVisualStyle")
        Me.cmdViewToolbar1 = New Janus.Windows.UI.CommandBars.UICommand("cmdViewToolbars")
        Me.cmdNewItem = New Janus.Windows.UI.CommandBars.UICommand("cmdNewItem")
        Me.cmdPrint = New Janus.Windows.UI.CommandBars.UICommand("cmdPrint")
        Me.cmdPrintPreview = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintPreview")
        Me.cmdDelete = New Janus.Windows.UI.CommandBars.UICommand("cmdDelete")
        Me.cmdEdit = New Janus.Windows.UI.CommandBars.UICommand("cmdEdit")
        Me.cmdGo = New Janus.Windows.UI.CommandBars.UICommand("cmdGo")
        Me.cmdSeparator6 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdSeparator7 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdActions = New Janus.Windows.UI.CommandBars.UICommand("cmdActions")
        Me.cmdRefresh1 = New Janus.Windows.UI.CommandBars.UICommand("cmdRefresh")
        Me.Separator2 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdHelp = New Janus.Windows.UI.CommandBars.UICommand("cmdHelp")
        Me.cmdOnlineHelp1 = New Janus.Windows.UI.CommandBars.UICommand("cmdOnlineHelp")
        Me.cmdSupportWebsite1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSupportWebsite")
        Me.cmdOpenUserGuideSE1 = New Janus.Windows.UI.CommandBars.UICommand("cmdOpenUserGuideSE")
        Me.cmdReleaseNotes1 = New Janus.Windows.UI.CommandBars.UICommand("cmdReleaseNotes")
        Me.Separator10 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdRegistration1 = New Janus.Windows.UI.CommandBars.UICommand("cmdRegistration")
        Me.cmdShowFiles1 = New Janus.Windows.UI.CommandBars.UICommand("cmdShowFiles")
        Me.Separator15 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdShowLogs1 = New Janus.Windows.UI.CommandBars.UICommand("cmdShowLogs")
        Me.cmdShowDatabases1 = New Janus.Windows.UI.CommandBars.UICommand("cmdShowDatabases")
        Me.Separator8 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdAbout1 = New Janus.Windows.UI.CommandBars.UICommand("cmdAbout")
        Me.cmdAbout = New Janus.Windows.UI.CommandBars.UICommand("cmdAbout")
        Me.cmdViewNavigationPane = New Janus.Windows.UI.CommandBars.UICommand("cdmViewNavigationPane")
        Me.cmdViewToolbars = New Janus.Windows.UI.CommandBars.UICommand("cmdViewToolbars")
        Me.cmdViewStandard1 = New Janus.Windows.UI.CommandBars.UICommand("cmdViewStandard")
        Me.cmdSeparator10 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdCustomize1 = New Janus.Windows.UI.CommandBars.UICommand("cmdCustomize")
        Me.cmdViewStatusBar = New Janus.Windows.UI.CommandBars.UICommand("cmdViewStatusBar")
        Me.cmdViewStandard = New Janus.Windows.UI.CommandBars.UICommand("cmdViewStandard")
        Me.cmdCustomize = New Janus.Windows.UI.CommandBars.UICommand("cmdCustomize")
        Me.cmdVisualStyle = New Janus.Windows.UI.CommandBars.UICommand("cmdVisualStyle")
        Me.cmdViewDetailsPane = New Janus.Windows.UI.CommandBars.UICommand("cmdViewDetailsPane")
        Me.cmdViewTabsPane = New Janus.Windows.UI.CommandBars.UICommand("cmdViewTabsPane")
        Me.cmdTools = New Janus.Windows.UI.CommandBars.UICommand("cmdTools")
        Me.cmdImportWizard1 = New Janus.Windows.UI.CommandBars.UICommand("cmdImportWizard")
        Me.Separator4 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdImportItems1 = New Janus.Windows.UI.CommandBars.UICommand("cmdImportItems")
        Me.cmdManageItems1 = New Janus.Windows.UI.CommandBars.UICommand("cmdManageItems")
        Me.cmdImportLeads1 = New Janus.Windows.UI.CommandBars.UICommand("cmdImportLeads")
        Me.Separator9 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdDictionaries1 = New Janus.Windows.UI.CommandBars.UICommand("cmdDictionaries")
        Me.cmdPreferences1 = New Janus.Windows.UI.CommandBars.UICommand("cmdPreferences")
        Me.Separator1 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdForceUpload1 = New Janus.Windows.UI.CommandBars.UICommand("cmdForceUpload")
        Me.cmdOutlookSync1 = New Janus.Windows.UI.CommandBars.UICommand("cmdOutlookSync")
        Me.Separator11 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdConfigureEMail1 = New Janus.Windows.UI.CommandBars.UICommand("cmdConfigureEMail")
        Me.cmdOpenSpellcheckDictionaries1 = New Janus.Windows.UI.CommandBars.UICommand("cmdOpenSpellcheckDictionaries")
        Me.Separator12 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdConfigureClient1 = New Janus.Windows.UI.CommandBars.UICommand("cmdConfigureClient")
        Me.SeparatorAdvancedTools = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdImportPackage1 = New Janus.Windows.UI.CommandBars.UICommand("cmdImportPackage")
        Me.cmdFillObjectByCombo1 = New Janus.Windows.UI.CommandBars.UICommand("cmdFillObjectByCombo")
        Me.Separator16 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdQBIntegration1 = New Janus.Windows.UI.CommandBars.UICommand("cmdQBIntegration")
        Me.cmdDictionaries = New Janus.Windows.UI.CommandBars.UICommand("cmdDictionaries")
        Me.cmdSave = New Janus.Windows.UI.CommandBars.UICommand("cmdSave")
        Me.cmdRefresh = New Janus.Windows.UI.CommandBars.UICommand("cmdRefresh")
        Me.cmdImportWizard = New Janus.Windows.UI.CommandBars.UICommand("cmdImportWizard")
        Me.cmdDatabase = New Janus.Windows.UI.CommandBars.UICommand("cmdDatabase")
        Me.cmdSync1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSync")
        Me.cmdUploadAttachments1 = New Janus.Windows.UI.CommandBars.UICommand("cmdUploadAttachments")
        Me.cmdRefreshReports1 = New Janus.Windows.UI.CommandBars.UICommand("cmdRefreshReports")
        Me.cmdSyncOptions1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSyncOptions")
        Me.cmdServerDatabase1 = New Janus.Windows.UI.CommandBars.UICommand("cmdServerDatabase")
        Me.cmdSearchAuditLog1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSearchAuditLog")
        Me.Separator6 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdNewLocalDatabase1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewLocalDatabase")
        Me.cmdOpenLocalDatabase1 = New Janus.Windows.UI.CommandBars.UICommand("cmdOpenLocalDatabase")
        Me.Separator5 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdCloseDatabase1 = New Janus.Windows.UI.CommandBars.UICommand("cmdCloseDatabase")
        Me.cmdNewLocalDatabase = New Janus.Windows.UI.CommandBars.UICommand("cmdNewLocalDatabase")
        Me.cmdOpenLocalDatabase = New Janus.Windows.UI.CommandBars.UICommand("cmdOpenLocalDatabase")
        Me.cmdCloseDatabase = New Janus.Windows.UI.CommandBars.UICommand("cmdCloseDatabase")
        Me.cmdDbFile = New Janus.Windows.UI.CommandBars.UICommand("cmdDbFile")
        Me.cmdDownloadUpdates2 = New Janus.Windows.UI.CommandBars.UICommand("cmdDownloadUpdates")
        Me.Separator7 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdExit2 = New Janus.Windows.UI.CommandBars.UICommand("cmdExit")
        Me.cmdSync = New Janus.Windows.UI.CommandBars.UICommand("cmdSync")
        Me.cmdSyncOptions = New Janus.Windows.UI.CommandBars.UICommand("cmdSyncOptions")
        Me.cmdReports = New Janus.Windows.UI.CommandBars.UICommand("cmdReports")
        Me.cmdAccountReport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdAccountReport")
        Me.cmdContactReport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdContactReport")
        Me.cmdActivityReport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdActivityReport")
        Me.cmdSalesReport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSalesReport")
        Me.cmdPipelineReport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdPipelineReport")
        Me.Separator14 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdAdvancedReport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdAdvancedReport")
        Me.Separator13 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdAuditChanges1 = New Janus.Windows.UI.CommandBars.UICommand("cmdAuditChanges")
        Me.cmdAccountReport = New Janus.Windows.UI.CommandBars.UICommand("cmdAccountReport")
        Me.cmdContactReport = New Janus.Windows.UI.CommandBars.UICommand("cmdContactReport")
        Me.cmdActivityReport = New Janus.Windows.UI.CommandBars.UICommand("cmdActivityReport")
        Me.cmdPipelineReport = New Janus.Windows.UI.CommandBars.UICommand("cmdPipelineReport")
        Me.cmdRegistration = New Janus.Windows.UI.CommandBars.UICommand("cmdRegistration")
        Me.cmdManageItems = New Janus.Windows.UI.CommandBars.UICommand("cmdManageItems")
        Me.cmdImportItems = New Janus.Windows.UI.CommandBars.UICommand("cmdImportItems")
        Me.cmdServerDatabase = New Janus.Windows.UI.CommandBars.UICommand("cmdServerDatabase")
        Me.cmdOutlookSync = New Janus.Windows.UI.CommandBars.UICommand("cmdOutlookSync")
        Me.cmdCheckForUpdates = New Janus.Windows.UI.CommandBars.UICommand("cmdCheckForUpdates")
        Me.cmdShowFiles = New Janus.Windows.UI.CommandBars.UICommand("cmdShowFiles")
        Me.cmdOnlineHelpTE = New Janus.Windows.UI.CommandBars.UICommand("cmdOnlineHelp")
        Me.cmdOpenQuickStartImplementationGuide1 = New Janus.Windows.UI.CommandBars.UICommand("cmdOpenQuickStartImplementationGuide")
        Me.cmdOpenOwnersManual1 = New Janus.Windows.UI.CommandBars.UICommand("cmdOpenOwnersManual")
        Me.cmdOpenManualUserTraining1 = New Janus.Windows.UI.CommandBars.UICommand("cmdOpenManualUserTraining")
        Me.cmdOpenOwnersManual = New Janus.Windows.UI.CommandBars.UICommand("cmdOpenOwnersManual")
        Me.cmdOpenQuickStartImplementationGuide = New Janus.Windows.UI.CommandBars.UICommand("cmdOpenQuickStartImplementationGuide")
        Me.cmdOpenManualUserTraining = New Janus.Windows.UI.CommandBars.UICommand("cmdOpenManualUserTraining")
        Me.cmdOpenUserGuideSE = New Janus.Windows.UI.CommandBars.UICommand("cmdOpenUserGuideSE")
        Me.cmdConfigureEMail = New Janus.Windows.UI.CommandBars.UICommand("cmdConfigureEMail")
        Me.cmdConfigureClient = New Janus.Windows.UI.CommandBars.UICommand("cmdConfigureClient")
        Me.cmdImportPackage = New Janus.Windows.UI.CommandBars.UICommand("cmdImportPackage")
        Me.cmdFillObjectByCombo = New Janus.Windows.UI.CommandBars.UICommand("cmdFillObjectByCombo")
        Me.cmdAuditChanges = New Janus.Windows.UI.CommandBars.UICommand("cmdAuditChanges")
        Me.cmdShowLogs = New Janus.Windows.UI.CommandBars.UICommand("cmdShowLogs")
        Me.cmdShowDatabases = New Janus.Windows.UI.CommandBars.UICommand("cmdShowDatabases")
        Me.cmdSupportWebsite = New Janus.Windows.UI.CommandBars.UICommand("cmdSupportWebsite")
        Me.cmdDownloadUpdates = New Janus.Windows.UI.CommandBars.UICommand("cmdDownloadUpdates")
        Me.cmdPreferences = New Janus.Windows.UI.CommandBars.UICommand("cmdPreferences")
        Me.cmdSalesReport = New Janus.Windows.UI.CommandBars.UICommand("cmdSalesReport")
        Me.cmdUploadAttachments = New Janus.Windows.UI.CommandBars.UICommand("cmdUploadAttachments")
        Me.cmdOpen = New Janus.Windows.UI.CommandBars.UICommand("cmdOpen")
        Me.cmdAdvancedReport = New Janus.Windows.UI.CommandBars.UICommand("cmdAdvancedReport")
        Me.cmdImportLeads = New Janus.Windows.UI.CommandBars.UICommand("cmdImportLeads")
        Me.cmdQBIntegration = New Janus.Windows.UI.CommandBars.UICommand("cmdQBIntegration")
        Me.cmdRefreshReports = New Janus.Windows.UI.CommandBars.UICommand("cmdRefreshReports")
        Me.cmdReleaseNotes = New Janus.Windows.UI.CommandBars.UICommand("cmdReleaseNotes")
        Me.cmdOpenSpellcheckDictionaries = New Janus.Windows.UI.CommandBars.UICommand("cmdOpenSpellcheckDictionaries")
        Me.cmdSearchAuditLog = New Janus.Windows.UI.CommandBars.UICommand("cmdSearchAuditLog")
        Me.cmdForceUpload = New Janus.Windows.UI.CommandBars.UICommand("cmdForceUpload")
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.TopRebar = New Janus.Windows.UI.CommandBars.UIRebar
        Me.automaticUpdater = New wyDay.Controls.AutomaticUpdater
        Me.uisbMainForm = New Janus.Windows.UI.StatusBar.UIStatusBar
        Me.imgStatusBar = New System.Windows.Forms.ImageList(Me.components)
        Me.saveResultsWorker = New System.ComponentModel.BackgroundWorker
        Me.saveItemsResultsWorker = New System.ComponentModel.BackgroundWorker
        Me.cmdFile2 = New Janus.Windows.UI.CommandBars.UICommand("cmdFile")
        Me.cmdFile3 = New Janus.Windows.UI.CommandBars.UICommand("cmdFile")
        Me.cmdFile4 = New Janus.Windows.UI.CommandBars.UICommand("cmdFile")
        Me.cmdFile5 = New Janus.Windows.UI.CommandBars.UICommand("cmdFile")
        Me.tmrResetStatusBarInfo = New System.Windows.Forms.Timer(Me.components)
        Me.openPackageDialog = New System.Windows.Forms.OpenFileDialog
        Me.tmrEachMinute = New System.Windows.Forms.Timer(Me.components)
        Me.tmrRunCommand = New System.Windows.Forms.Timer(Me.components)
        Me.tmrRunDragDrop = New System.Windows.Forms.Timer(Me.components)
        Me.saveLeadsResultsWorker = New System.ComponentModel.BackgroundWorker
        Me.alertControl = New DevExpress.XtraBars.Alerter.AlertControl(Me.components)
        Me.tmrAsyncUI = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.bgCheckAsyncUpload = New System.ComponentModel.BackgroundWorker
        CType(Me.panelManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBack.SuspendLayout()
        CType(Me.uipContentGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipContentGroup.SuspendLayout()
        CType(Me.uipContentViewGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipContentViewGroup.SuspendLayout()
        CType(Me.uipContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipContent.SuspendLayout()
        CType(Me.uipContentTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipContentTabs.SuspendLayout()
        Me.uipContentTabsContainer.SuspendLayout()
        CType(Me.uipContentDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipContentDetails.SuspendLayout()
        CType(Me.uipNavigator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipNavigator.SuspendLayout()
        CType(Me.uipAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipAccounts.SuspendLayout()
        CType(Me.uipAccountLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipAccountLookup.SuspendLayout()
        CType(Me.uipAccountFolderView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipAccountFolderView.SuspendLayout()
        Me.uipAccountFolderViewContainer.SuspendLayout()
        CType(Me.uipContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipContacts.SuspendLayout()
        CType(Me.uipContactsTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipContactsTree.SuspendLayout()
        CType(Me.uipContactFolderView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipContactFolderView.SuspendLayout()
        Me.uipContactFolderViewContainer.SuspendLayout()
        CType(Me.uipOpportunities, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipOpportunities.SuspendLayout()
        CType(Me.uipOpportunitiesLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipOpportunitiesLookup.SuspendLayout()
        CType(Me.uipOpportunitiesFolderView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipOpportunitiesFolderView.SuspendLayout()
        CType(Me.uiOpportinitiesForecast, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiOpportinitiesForecast.SuspendLayout()
        Me.uiOpportinitiesForecastContainer.SuspendLayout()
        CType(Me.gridForecast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uipQuotations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipQuotations.SuspendLayout()
        CType(Me.uipQuotationsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipQuotationsLookup.SuspendLayout()
        CType(Me.uipQuotationsFolderView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipQuotationsFolderView.SuspendLayout()
        CType(Me.uipSales, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipSales.SuspendLayout()
        CType(Me.uipSalesLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipSalesLookup.SuspendLayout()
        CType(Me.uipActivities, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipActivities.SuspendLayout()
        CType(Me.uipActivitiesLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipActivitiesLookup.SuspendLayout()
        CType(Me.uipActivitiesTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipActivitiesTree.SuspendLayout()
        Me.uipActivitiesTreeContainer.SuspendLayout()
        CType(Me.treeActivities, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uipActivitiesFolderView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipActivitiesFolderView.SuspendLayout()
        Me.uipActivitiesFolderViewContainer.SuspendLayout()
        CType(Me.uipMeetings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipMeetings.SuspendLayout()
        CType(Me.uipCalendarDateSelector, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipCalendarDateSelector.SuspendLayout()
        Me.uipCalendarDateSelectorContainer.SuspendLayout()
        CType(Me.dateSelector, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uipVisibleCalendars, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipVisibleCalendars.SuspendLayout()
        Me.uipVisibleCalendarsContainer.SuspendLayout()
        CType(Me.ScheduleOwnersList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uipDashboards, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipDashboards.SuspendLayout()
        CType(Me.uipDashboardsSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipDashboardsSelect.SuspendLayout()
        CType(Me.uipLeads, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipLeads.SuspendLayout()
        CType(Me.uipLeadsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipLeadsLookup.SuspendLayout()
        CType(Me.uipCases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipCases.SuspendLayout()
        CType(Me.uipCasesLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipCasesLookup.SuspendLayout()
        CType(Me.uipCampaigns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipCampaigns.SuspendLayout()
        CType(Me.uipCampaignsLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipCampaignsLookup.SuspendLayout()
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMainMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar.SuspendLayout()
        CType(Me.automaticUpdater, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LargeIcons
        '
        Me.LargeIcons.ImageStream = CType(resources.GetObject("LargeIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LargeIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.LargeIcons.Images.SetKeyName(0, "")
        Me.LargeIcons.Images.SetKeyName(1, "")
        Me.LargeIcons.Images.SetKeyName(2, "")
        Me.LargeIcons.Images.SetKeyName(3, "")
        Me.LargeIcons.Images.SetKeyName(4, "")
        Me.LargeIcons.Images.SetKeyName(5, "")
        Me.LargeIcons.Images.SetKeyName(6, "")
        Me.LargeIcons.Images.SetKeyName(7, "0-Dollar-icon24.png")
        Me.LargeIcons.Images.SetKeyName(8, "chart_area.ico")
        Me.LargeIcons.Images.SetKeyName(9, "users2.ico")
        Me.LargeIcons.Images.SetKeyName(10, "first_aid_box.ico")
        Me.LargeIcons.Images.SetKeyName(11, "signboard_for_sale.ico")
        '
        'panelManager
        '
        Me.panelManager.ContainerControl = Me.pnlBack
        Me.panelManager.DefaultPanelSettings.ActiveCaptionMode = Janus.Windows.UI.Dock.ActiveCaptionMode.ActiveIfDocked
        Me.panelManager.DefaultPanelSettings.AutoHideButtonVisible = False
        Me.panelManager.DefaultPanelSettings.CaptionFormatStyle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.panelManager.DefaultPanelSettings.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Dark
        Me.panelManager.DefaultPanelSettings.DarkCaptionFormatStyle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.panelManager.DefaultPanelSettings.InnerAreaStyle = Janus.Windows.UI.Dock.PanelInnerAreaStyle.Custom
        Me.panelManager.DefaultPanelSettings.TabStateStyles.FormatStyle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.panelManager.ImageList = Me.imgToolbars
        Me.panelManager.LargeImageList = Me.LargeIcons
        Me.panelManager.SettingsKey = "panelManager"
        Me.uipNavigator.Id = New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20")
        Me.uipNavigator.StaticGroup = True
        Me.uipAccounts.Id = New System.Guid("15914cef-fe56-47b8-8bb3-935c838cf3fc")
        Me.uipAccounts.StaticGroup = True
        Me.uipAccountLookup.Id = New System.Guid("420ad2e5-8963-4108-92bc-716162810c91")
        Me.uipAccounts.Panels.Add(Me.uipAccountLookup)
        Me.uipAccountFolderView.Id = New System.Guid("898dc794-e230-4ca5-bbe8-77c6e3df17bb")
        Me.uipAccounts.Panels.Add(Me.uipAccountFolderView)
        Me.uipNavigator.Panels.Add(Me.uipAccounts)
        Me.uipContacts.Id = New System.Guid("df43e1bf-cd6b-40d8-acca-ba6ca3f6e1e1")
        Me.uipContacts.StaticGroup = True
        Me.uipContactsTree.Id = New System.Guid("80ecb8ee-c762-4931-908d-b70c04f04f23")
        Me.uipContacts.Panels.Add(Me.uipContactsTree)
        Me.uipContactFolderView.Id = New System.Guid("10253383-db21-4980-904b-ad151fc239f0")
        Me.uipContacts.Panels.Add(Me.uipContactFolderView)
        Me.uipNavigator.Panels.Add(Me.uipContacts)
        Me.uipOpportunities.Id = New System.Guid("a77d01d9-6bc5-4996-ad2f-90fc46b96871")
        Me.uipOpportunities.StaticGroup = True
        Me.uipOpportunitiesLookup.Id = New System.Guid("79a0de73-98a3-4619-b84d-8f65e837da76")
        Me.uipOpportunities.Panels.Add(Me.uipOpportunitiesLookup)
        Me.uipOpportunitiesFolderView.Id = New System.Guid("2a026d34-1ab6-4d7f-bba4-9faec7e710bc")
        Me.uipOpportunities.Panels.Add(Me.uipOpportunitiesFolderView)
        Me.uiOpportinitiesForecast.Id = New System.Guid("6f5d7c7b-3170-4ac6-a9c6-1d3737bc7ca1")
        Me.uipOpportunities.Panels.Add(Me.uiOpportinitiesForecast)
        Me.uipNavigator.Panels.Add(Me.uipOpportunities)
        Me.uipQuotations.Id = New System.Guid("bb73037f-6bc3-4f34-82b3-4af32805f125")
        Me.uipQuotations.StaticGroup = True
        Me.uipQuotationsLookup.Id = New System.Guid("86b0af68-2adb-40cc-8c8e-ec07cf537fc6")
        Me.uipQuotations.Panels.Add(Me.uipQuotationsLookup)
        Me.uipQuotationsFolderView.Id = New System.Guid("710bc015-c5b0-4991-b710-b8b6b9b3f4d0")
        Me.uipQuotations.Panels.Add(Me.uipQuotationsFolderView)
        Me.uipNavigator.Panels.Add(Me.uipQuotations)
        Me.uipSales.Id = New System.Guid("fcb8472a-d2d2-4d78-a45d-31ff4dce9dec")
        Me.uipSales.StaticGroup = True
        Me.uipSalesLookup.Id = New System.Guid("84a6fc64-370c-4a96-ae4a-155f68757077")
        Me.uipSales.Panels.Add(Me.uipSalesLookup)
        Me.uipNavigator.Panels.Add(Me.uipSales)
        Me.uipActivities.Id = New System.Guid("c82d89d6-c783-4712-be90-02cbdcb532b8")
        Me.uipActivities.StaticGroup = True
        Me.uipActivitiesLookup.Id = New System.Guid("90223954-7e4c-48b8-bf60-a8746c79709d")
        Me.uipActivities.Panels.Add(Me.uipActivitiesLookup)
        Me.uipActivitiesTree.Id = New System.Guid("b6fd16d7-f5af-4bb7-85d2-1a968b768c4d")
        Me.uipActivities.Panels.Add(Me.uipActivitiesTree)
        Me.uipActivitiesFolderView.Id = New System.Guid("63138bef-2d95-4373-9480-203fc132011d")
        Me.uipActivities.Panels.Add(Me.uipActivitiesFolderView)
        Me.uipNavigator.Panels.Add(Me.uipActivities)
        Me.uipMeetings.Id = New System.Guid("d6889952-80e3-43cc-a717-b374c162b541")
        Me.uipMeetings.StaticGroup = True
        Me.uipCalendarDateSelector.Id = New System.Guid("5514de77-aaae-45d0-a2fb-d8128c1d7fd9")
        Me.uipMeetings.Panels.Add(Me.uipCalendarDateSelector)
        Me.uipVisibleCalendars.Id = New System.Guid("691052ec-c26e-4524-832a-96947795eec1")
        Me.uipMeetings.Panels.Add(Me.uipVisibleCalendars)
        Me.uipNavigator.Panels.Add(Me.uipMeetings)
        Me.uipDashboards.Id = New System.Guid("bc67e435-9f83-47f7-874f-6382aa8ca572")
        Me.uipDashboards.StaticGroup = True
        Me.uipDashboardsSelect.Id = New System.Guid("faaae5fb-0c93-40e3-94cc-135e99619a07")
        Me.uipDashboards.Panels.Add(Me.uipDashboardsSelect)
        Me.uipNavigator.Panels.Add(Me.uipDashboards)
        Me.uipLeads.Id = New System.Guid("38be0f6c-f19e-4e54-baaa-eb6ac9ccd58d")
        Me.uipLeads.StaticGroup = True
        Me.uipLeadsLookup.Id = New System.Guid("16ebdd95-cffb-4a9e-b70d-d96ab8b11270")
        Me.uipLeads.Panels.Add(Me.uipLeadsLookup)
        Me.uipNavigator.Panels.Add(Me.uipLeads)
        Me.uipCases.Id = New System.Guid("684633a8-2333-4a2c-aefe-cf43e2ddbbc2")
        Me.uipCases.StaticGroup = True
        Me.uipCasesLookup.Id = New System.Guid("5c0b169a-ab8e-42df-be98-f3b1af151548")
        Me.uipCases.Panels.Add(Me.uipCasesLookup)
        Me.uipNavigator.Panels.Add(Me.uipCases)
        Me.uipCampaigns.Id = New System.Guid("430b8717-6461-4d23-9b84-f52200037260")
        Me.uipCampaigns.StaticGroup = True
        Me.uipCampaignsLookup.Id = New System.Guid("4c78607c-fa79-4adb-867d-2681abcac2ec")
        Me.uipCampaigns.Panels.Add(Me.uipCampaignsLookup)
        Me.uipNavigator.Panels.Add(Me.uipCampaigns)
        Me.panelManager.Panels.Add(Me.uipNavigator)
        Me.uipContentGroup.Id = New System.Guid("6a93f48a-279d-483c-8603-ce95e6744008")
        Me.uipContentGroup.StaticGroup = True
        Me.uipContentViewGroup.Id = New System.Guid("4f98715b-7fe2-41d4-b869-b5ffc76e80db")
        Me.uipContentViewGroup.StaticGroup = True
        Me.uipContent.Id = New System.Guid("140d703b-0199-42ee-b56f-655157ab39c7")
        Me.uipContentViewGroup.Panels.Add(Me.uipContent)
        Me.uipContentTabs.Id = New System.Guid("d3197ade-11fa-4416-942e-c9c552f38f8a")
        Me.uipContentViewGroup.Panels.Add(Me.uipContentTabs)
        Me.uipContentGroup.Panels.Add(Me.uipContentViewGroup)
        Me.uipContentDetails.Id = New System.Guid("0c673dac-e7e3-4479-a2db-398a70ad7a54")
        Me.uipContentGroup.Panels.Add(Me.uipContentDetails)
        Me.panelManager.Panels.Add(Me.uipContentGroup)
        '
        'Design Time Panel Info:
        '
        Me.panelManager.BeginPanelInfo()
        Me.panelManager.AddDockPanelInfo(New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.ExplorerBar, Janus.Windows.UI.Dock.PanelDockStyle.Left, True, New System.Drawing.Size(234, 650), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("15914cef-fe56-47b8-8bb3-935c838cf3fc"), New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 92, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("420ad2e5-8963-4108-92bc-716162810c91"), New System.Guid("15914cef-fe56-47b8-8bb3-935c838cf3fc"), 204, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("898dc794-e230-4ca5-bbe8-77c6e3df17bb"), New System.Guid("15914cef-fe56-47b8-8bb3-935c838cf3fc"), 187, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("df43e1bf-cd6b-40d8-acca-ba6ca3f6e1e1"), New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 92, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("80ecb8ee-c762-4931-908d-b70c04f04f23"), New System.Guid("df43e1bf-cd6b-40d8-acca-ba6ca3f6e1e1"), 204, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("10253383-db21-4980-904b-ad151fc239f0"), New System.Guid("df43e1bf-cd6b-40d8-acca-ba6ca3f6e1e1"), 187, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("a77d01d9-6bc5-4996-ad2f-90fc46b96871"), New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 92, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("79a0de73-98a3-4619-b84d-8f65e837da76"), New System.Guid("a77d01d9-6bc5-4996-ad2f-90fc46b96871"), 51, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("2a026d34-1ab6-4d7f-bba4-9faec7e710bc"), New System.Guid("a77d01d9-6bc5-4996-ad2f-90fc46b96871"), 208, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("6f5d7c7b-3170-4ac6-a9c6-1d3737bc7ca1"), New System.Guid("a77d01d9-6bc5-4996-ad2f-90fc46b96871"), 128, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("bb73037f-6bc3-4f34-82b3-4af32805f125"), New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 92, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("86b0af68-2adb-40cc-8c8e-ec07cf537fc6"), New System.Guid("bb73037f-6bc3-4f34-82b3-4af32805f125"), 51, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("710bc015-c5b0-4991-b710-b8b6b9b3f4d0"), New System.Guid("bb73037f-6bc3-4f34-82b3-4af32805f125"), 340, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("fcb8472a-d2d2-4d78-a45d-31ff4dce9dec"), New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 92, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("84a6fc64-370c-4a96-ae4a-155f68757077"), New System.Guid("fcb8472a-d2d2-4d78-a45d-31ff4dce9dec"), 363, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("c82d89d6-c783-4712-be90-02cbdcb532b8"), New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 92, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("90223954-7e4c-48b8-bf60-a8746c79709d"), New System.Guid("c82d89d6-c783-4712-be90-02cbdcb532b8"), 51, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("b6fd16d7-f5af-4bb7-85d2-1a968b768c4d"), New System.Guid("c82d89d6-c783-4712-be90-02cbdcb532b8"), 190, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("63138bef-2d95-4373-9480-203fc132011d"), New System.Guid("c82d89d6-c783-4712-be90-02cbdcb532b8"), 146, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("d6889952-80e3-43cc-a717-b374c162b541"), New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 92, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("5514de77-aaae-45d0-a2fb-d8128c1d7fd9"), New System.Guid("d6889952-80e3-43cc-a717-b374c162b541"), 115, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("691052ec-c26e-4524-832a-96947795eec1"), New System.Guid("d6889952-80e3-43cc-a717-b374c162b541"), 112, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("bc67e435-9f83-47f7-874f-6382aa8ca572"), New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 92, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("faaae5fb-0c93-40e3-94cc-135e99619a07"), New System.Guid("bc67e435-9f83-47f7-874f-6382aa8ca572"), 330, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("38be0f6c-f19e-4e54-baaa-eb6ac9ccd58d"), New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 92, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("16ebdd95-cffb-4a9e-b70d-d96ab8b11270"), New System.Guid("38be0f6c-f19e-4e54-baaa-eb6ac9ccd58d"), 298, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("684633a8-2333-4a2c-aefe-cf43e2ddbbc2"), New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 92, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("5c0b169a-ab8e-42df-be98-f3b1af151548"), New System.Guid("684633a8-2333-4a2c-aefe-cf43e2ddbbc2"), 258, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("430b8717-6461-4d23-9b84-f52200037260"), New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 92, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("4c78607c-fa79-4adb-867d-2681abcac2ec"), New System.Guid("430b8717-6461-4d23-9b84-f52200037260"), 290, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("6a93f48a-279d-483c-8603-ce95e6744008"), Janus.Windows.UI.Dock.PanelGroupStyle.Document, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(902, 650), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("4f98715b-7fe2-41d4-b869-b5ffc76e80db"), New System.Guid("6a93f48a-279d-483c-8603-ce95e6744008"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 707, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("140d703b-0199-42ee-b56f-655157ab39c7"), New System.Guid("4f98715b-7fe2-41d4-b869-b5ffc76e80db"), 229, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("d3197ade-11fa-4416-942e-c9c552f38f8a"), New System.Guid("4f98715b-7fe2-41d4-b869-b5ffc76e80db"), 229, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("0c673dac-e7e3-4479-a2db-398a70ad7a54"), New System.Guid("6a93f48a-279d-483c-8603-ce95e6744008"), 205, True)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("2c1b3a6a-f792-40aa-9ab5-a4ebb9c0ab20"), Janus.Windows.UI.Dock.PanelGroupStyle.ExplorerBar, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("df43e1bf-cd6b-40d8-acca-ba6ca3f6e1e1"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("80ecb8ee-c762-4931-908d-b70c04f04f23"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("10253383-db21-4980-904b-ad151fc239f0"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("d6889952-80e3-43cc-a717-b374c162b541"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("5514de77-aaae-45d0-a2fb-d8128c1d7fd9"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("691052ec-c26e-4524-832a-96947795eec1"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("c82d89d6-c783-4712-be90-02cbdcb532b8"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("b6fd16d7-f5af-4bb7-85d2-1a968b768c4d"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("63138bef-2d95-4373-9480-203fc132011d"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("6a93f48a-279d-483c-8603-ce95e6744008"), Janus.Windows.UI.Dock.PanelGroupStyle.Document, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("440f8119-4010-49e3-8dc9-518c521edd8f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("0c673dac-e7e3-4479-a2db-398a70ad7a54"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("4f98715b-7fe2-41d4-b869-b5ffc76e80db"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("140d703b-0199-42ee-b56f-655157ab39c7"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("d3197ade-11fa-4416-942e-c9c552f38f8a"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("15914cef-fe56-47b8-8bb3-935c838cf3fc"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("a77d01d9-6bc5-4996-ad2f-90fc46b96871"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("420ad2e5-8963-4108-92bc-716162810c91"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("898dc794-e230-4ca5-bbe8-77c6e3df17bb"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("2a026d34-1ab6-4d7f-bba4-9faec7e710bc"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("bb73037f-6bc3-4f34-82b3-4af32805f125"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("710bc015-c5b0-4991-b710-b8b6b9b3f4d0"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("6f5d7c7b-3170-4ac6-a9c6-1d3737bc7ca1"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("79a0de73-98a3-4619-b84d-8f65e837da76"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("86b0af68-2adb-40cc-8c8e-ec07cf537fc6"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("90223954-7e4c-48b8-bf60-a8746c79709d"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("fcb8472a-d2d2-4d78-a45d-31ff4dce9dec"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("84a6fc64-370c-4a96-ae4a-155f68757077"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("bc67e435-9f83-47f7-874f-6382aa8ca572"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("faaae5fb-0c93-40e3-94cc-135e99619a07"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("38be0f6c-f19e-4e54-baaa-eb6ac9ccd58d"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("16ebdd95-cffb-4a9e-b70d-d96ab8b11270"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("684633a8-2333-4a2c-aefe-cf43e2ddbbc2"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("5c0b169a-ab8e-42df-be98-f3b1af151548"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("430b8717-6461-4d23-9b84-f52200037260"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("4c78607c-fa79-4adb-867d-2681abcac2ec"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.EndPanelInfo()
        '
        'pnlBack
        '
        Me.pnlBack.BackColor = System.Drawing.Color.Transparent
        Me.pnlBack.Controls.Add(Me.chkToggleShow)
        Me.pnlBack.Controls.Add(Me.uipContentGroup)
        Me.pnlBack.Controls.Add(Me.uipNavigator)
        Me.pnlBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBack.Location = New System.Drawing.Point(0, 54)
        Me.pnlBack.Name = "pnlBack"
        Me.pnlBack.Size = New System.Drawing.Size(1142, 656)
        Me.pnlBack.TabIndex = 0
        Me.pnlBack.Visible = False
        '
        'chkToggleShow
        '
        Me.chkToggleShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkToggleShow.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkToggleShow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkToggleShow.Image = My.Resources.Resources.Filter2HS
        Me.chkToggleShow.Location = New System.Drawing.Point(1116, 28)
        Me.chkToggleShow.Margin = New System.Windows.Forms.Padding(0)
        Me.chkToggleShow.Name = "chkToggleShow"
        Me.chkToggleShow.Size = New System.Drawing.Size(23, 23)
        Me.chkToggleShow.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.chkToggleShow, "Show only fields with non-empty values")
        Me.chkToggleShow.UseVisualStyleBackColor = True
        Me.chkToggleShow.Visible = False
        '
        'uipContentGroup
        '
        Me.uipContentGroup.CaptionDisplayMode = Janus.Windows.UI.Dock.PanelCaptionDisplayMode.OnMouseOver
        Me.uipContentGroup.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uipContentGroup.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.Document
        Me.uipContentGroup.ImageAlignment = Janus.Windows.UI.Dock.PanelImageAlignment.BelowCaption
        Me.uipContentGroup.ImageIndex = 2
        Me.uipContentGroup.InfoTextAlignment = Janus.Windows.UI.Dock.PanelTextAlignment.Far
        Me.uipContentGroup.Location = New System.Drawing.Point(237, 3)
        Me.uipContentGroup.Name = "uipContentGroup"
        Me.uipContentGroup.Size = New System.Drawing.Size(902, 650)
        Me.uipContentGroup.TabIndex = 4
        Me.uipContentGroup.Text = "Content Group"
        '
        'uipContentViewGroup
        '
        Me.uipContentViewGroup.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uipContentViewGroup.Location = New System.Drawing.Point(0, 25)
        Me.uipContentViewGroup.Name = "uipContentViewGroup"
        Me.uipContentViewGroup.Size = New System.Drawing.Size(697, 625)
        Me.uipContentViewGroup.TabIndex = 4
        Me.uipContentViewGroup.Text = "Content View"
        '
        'uipContent
        '
        Me.uipContent.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uipContent.InnerContainer = Me.uipContentContainer
        Me.uipContent.Location = New System.Drawing.Point(0, 0)
        Me.uipContent.Name = "uipContent"
        Me.uipContent.Size = New System.Drawing.Size(697, 311)
        Me.uipContent.TabIndex = 4
        Me.uipContent.Text = "Content"
        '
        'uipContentContainer
        '
        Me.uipContentContainer.Location = New System.Drawing.Point(1, 1)
        Me.uipContentContainer.Name = "uipContentContainer"
        Me.uipContentContainer.Size = New System.Drawing.Size(695, 309)
        Me.uipContentContainer.TabIndex = 0
        '
        'uipContentTabs
        '
        Me.uipContentTabs.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uipContentTabs.InnerContainer = Me.uipContentTabsContainer
        Me.uipContentTabs.Location = New System.Drawing.Point(0, 315)
        Me.uipContentTabs.Name = "uipContentTabs"
        Me.uipContentTabs.Size = New System.Drawing.Size(697, 310)
        Me.uipContentTabs.TabIndex = 4
        Me.uipContentTabs.Text = "Tabs"
        '
        'uipContentTabsContainer
        '
        Me.uipContentTabsContainer.Controls.Add(Me.tabsPager)
        Me.uipContentTabsContainer.Location = New System.Drawing.Point(1, 1)
        Me.uipContentTabsContainer.Name = "uipContentTabsContainer"
        Me.uipContentTabsContainer.Size = New System.Drawing.Size(695, 308)
        Me.uipContentTabsContainer.TabIndex = 0
        '
        'tabsPager
        '
        Me.tabsPager.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabsPager.Location = New System.Drawing.Point(0, 0)
        Me.tabsPager.MinSize = New System.Drawing.Size(10, 10)
        Me.tabsPager.Name = "tabsPager"
        Me.tabsPager.ScrollMode = Janus.Windows.UI.Dock.ScrollMode.Marquee
        Me.tabsPager.Size = New System.Drawing.Size(695, 308)
        '
        'uipContentDetails
        '
        Me.uipContentDetails.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipContentDetails.ImageIndex = 2
        Me.uipContentDetails.InnerAreaStyle = Janus.Windows.UI.Dock.PanelInnerAreaStyle.Custom
        Me.uipContentDetails.InnerContainer = Me.uipContentDetailsContainer
        Me.uipContentDetails.Location = New System.Drawing.Point(701, 25)
        Me.uipContentDetails.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uipContentDetails.Name = "uipContentDetails"
        Me.uipContentDetails.Size = New System.Drawing.Size(201, 625)
        Me.uipContentDetails.TabIndex = 4
        Me.uipContentDetails.Text = "Details"
        '
        'uipContentDetailsContainer
        '
        Me.uipContentDetailsContainer.AutoScroll = True
        Me.uipContentDetailsContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipContentDetailsContainer.Name = "uipContentDetailsContainer"
        Me.uipContentDetailsContainer.Size = New System.Drawing.Size(199, 601)
        Me.uipContentDetailsContainer.TabIndex = 0
        Me.uipContentDetailsContainer.TabStop = False
        '
        'uipNavigator
        '
        Me.uipNavigator.AllowPanelDrag = Janus.Windows.UI.InheritableBoolean.False
        Me.uipNavigator.AutoHideTabDisplay = Janus.Windows.UI.Dock.TabDisplayMode.Combo
        Me.uipNavigator.CaptionDoubleClickAction = Janus.Windows.UI.Dock.CaptionDoubleClickAction.ToggleAutoHide
        Me.uipNavigator.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.ExplorerBar
        Me.uipNavigator.Location = New System.Drawing.Point(3, 3)
        Me.uipNavigator.Name = "uipNavigator"
        Me.uipNavigator.SelectedPanel = Me.uipMeetings
        Me.uipNavigator.ShowOutlookNavigatorConfigureMenu = False
        Me.uipNavigator.Size = New System.Drawing.Size(234, 650)
        Me.uipNavigator.TabIndex = 4
        '
        'uipAccounts
        '
        Me.uipAccounts.ImageIndex = 35
        Me.uipAccounts.LargeImageIndex = 4
        Me.uipAccounts.Location = New System.Drawing.Point(0, 0)
        Me.uipAccounts.Name = "uipAccounts"
        Me.uipAccounts.Size = New System.Drawing.Size(230, 260)
        Me.uipAccounts.TabIndex = 4
        Me.uipAccounts.Text = "Accounts"
        '
        'uipAccountLookup
        '
        Me.uipAccountLookup.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipAccountLookup.InnerContainer = Me.uipAccountLookupContainer
        Me.uipAccountLookup.Location = New System.Drawing.Point(0, 26)
        Me.uipAccountLookup.MaximumSize = New System.Drawing.Size(200, 204)
        Me.uipAccountLookup.MinimumSize = New System.Drawing.Size(200, 204)
        Me.uipAccountLookup.Name = "uipAccountLookup"
        Me.uipAccountLookup.Size = New System.Drawing.Size(230, 204)
        Me.uipAccountLookup.TabIndex = 4
        Me.uipAccountLookup.Text = "Lookup"
        '
        'uipAccountLookupContainer
        '
        Me.uipAccountLookupContainer.AutoScroll = True
        Me.uipAccountLookupContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipAccountLookupContainer.Name = "uipAccountLookupContainer"
        Me.uipAccountLookupContainer.Size = New System.Drawing.Size(228, 180)
        Me.uipAccountLookupContainer.TabIndex = 0
        '
        'uipAccountFolderView
        '
        Me.uipAccountFolderView.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipAccountFolderView.InnerContainer = Me.uipAccountFolderViewContainer
        Me.uipAccountFolderView.Location = New System.Drawing.Point(0, 234)
        Me.uipAccountFolderView.Name = "uipAccountFolderView"
        Me.uipAccountFolderView.Size = New System.Drawing.Size(230, 40)
        Me.uipAccountFolderView.TabIndex = 4
        Me.uipAccountFolderView.Text = "Folders"
        '
        'uipAccountFolderViewContainer
        '
        Me.uipAccountFolderViewContainer.Controls.Add(Me.TreeFolderViewAccounts)
        Me.uipAccountFolderViewContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipAccountFolderViewContainer.Name = "uipAccountFolderViewContainer"
        Me.uipAccountFolderViewContainer.Size = New System.Drawing.Size(228, 16)
        Me.uipAccountFolderViewContainer.TabIndex = 0
        '
        'TreeFolderViewAccounts
        '
        Me.TreeFolderViewAccounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeFolderViewAccounts.Location = New System.Drawing.Point(0, 0)
        Me.TreeFolderViewAccounts.Name = "TreeFolderViewAccounts"
        Me.TreeFolderViewAccounts.Size = New System.Drawing.Size(228, 16)
        Me.TreeFolderViewAccounts.TabIndex = 0
        '
        'uipContacts
        '
        Me.uipContacts.AllowPanelDrag = Janus.Windows.UI.InheritableBoolean.False
        Me.uipContacts.ImageIndex = 27
        Me.uipContacts.LargeImageIndex = 0
        Me.uipContacts.Location = New System.Drawing.Point(0, 0)
        Me.uipContacts.Name = "uipContacts"
        Me.uipContacts.Size = New System.Drawing.Size(230, 260)
        Me.uipContacts.TabIndex = 4
        Me.uipContacts.Text = "Contacts"
        '
        'uipContactsTree
        '
        Me.uipContactsTree.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipContactsTree.InnerContainer = Me.uipContactsTreeContainer
        Me.uipContactsTree.Location = New System.Drawing.Point(0, 26)
        Me.uipContactsTree.MaximumSize = New System.Drawing.Size(200, 204)
        Me.uipContactsTree.MinimumSize = New System.Drawing.Size(200, 204)
        Me.uipContactsTree.Name = "uipContactsTree"
        Me.uipContactsTree.Size = New System.Drawing.Size(230, 204)
        Me.uipContactsTree.TabIndex = 4
        Me.uipContactsTree.Text = "Lookup"
        '
        'uipContactsTreeContainer
        '
        Me.uipContactsTreeContainer.AutoScroll = True
        Me.uipContactsTreeContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipContactsTreeContainer.Name = "uipContactsTreeContainer"
        Me.uipContactsTreeContainer.Size = New System.Drawing.Size(228, 180)
        Me.uipContactsTreeContainer.TabIndex = 0
        '
        'uipContactFolderView
        '
        Me.uipContactFolderView.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipContactFolderView.InnerContainer = Me.uipContactFolderViewContainer
        Me.uipContactFolderView.Location = New System.Drawing.Point(0, 234)
        Me.uipContactFolderView.Name = "uipContactFolderView"
        Me.uipContactFolderView.Size = New System.Drawing.Size(230, 40)
        Me.uipContactFolderView.TabIndex = 4
        Me.uipContactFolderView.Text = "Folders"
        '
        'uipContactFolderViewContainer
        '
        Me.uipContactFolderViewContainer.AutoScroll = True
        Me.uipContactFolderViewContainer.Controls.Add(Me.TreeFolderViewContacts)
        Me.uipContactFolderViewContainer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.uipContactFolderViewContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipContactFolderViewContainer.Name = "uipContactFolderViewContainer"
        Me.uipContactFolderViewContainer.Size = New System.Drawing.Size(228, 16)
        Me.uipContactFolderViewContainer.TabIndex = 0
        Me.uipContactFolderViewContainer.TabStop = False
        '
        'TreeFolderViewContacts
        '
        Me.TreeFolderViewContacts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeFolderViewContacts.Location = New System.Drawing.Point(0, 0)
        Me.TreeFolderViewContacts.Name = "TreeFolderViewContacts"
        Me.TreeFolderViewContacts.Size = New System.Drawing.Size(228, 16)
        Me.TreeFolderViewContacts.TabIndex = 0
        '
        'uipOpportunities
        '
        Me.uipOpportunities.ImageIndex = 33
        Me.uipOpportunities.LargeImageIndex = 2
        Me.uipOpportunities.Location = New System.Drawing.Point(0, 0)
        Me.uipOpportunities.MaximumSize = New System.Drawing.Size(0, 0)
        Me.uipOpportunities.Name = "uipOpportunities"
        Me.uipOpportunities.Size = New System.Drawing.Size(230, 260)
        Me.uipOpportunities.TabIndex = 4
        Me.uipOpportunities.Text = "Opportunities"
        '
        'uipOpportunitiesLookup
        '
        Me.uipOpportunitiesLookup.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipOpportunitiesLookup.InnerContainer = Me.uipOpportunitiesLookupContainer
        Me.uipOpportunitiesLookup.Location = New System.Drawing.Point(0, 26)
        Me.uipOpportunitiesLookup.MaximumSize = New System.Drawing.Size(208, 51)
        Me.uipOpportunitiesLookup.MinimumSize = New System.Drawing.Size(208, 51)
        Me.uipOpportunitiesLookup.Name = "uipOpportunitiesLookup"
        Me.uipOpportunitiesLookup.Size = New System.Drawing.Size(230, 51)
        Me.uipOpportunitiesLookup.TabIndex = 4
        Me.uipOpportunitiesLookup.Text = "Lookup"
        '
        'uipOpportunitiesLookupContainer
        '
        Me.uipOpportunitiesLookupContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipOpportunitiesLookupContainer.Name = "uipOpportunitiesLookupContainer"
        Me.uipOpportunitiesLookupContainer.Size = New System.Drawing.Size(228, 27)
        Me.uipOpportunitiesLookupContainer.TabIndex = 0
        '
        'uipOpportunitiesFolderView
        '
        Me.uipOpportunitiesFolderView.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipOpportunitiesFolderView.InnerContainer = Me.uipOpportunitiesFolderViewContainer
        Me.uipOpportunitiesFolderView.Location = New System.Drawing.Point(0, 81)
        Me.uipOpportunitiesFolderView.Name = "uipOpportunitiesFolderView"
        Me.uipOpportunitiesFolderView.Size = New System.Drawing.Size(230, 111)
        Me.uipOpportunitiesFolderView.TabIndex = 4
        Me.uipOpportunitiesFolderView.Text = "Current View"
        '
        'uipOpportunitiesFolderViewContainer
        '
        Me.uipOpportunitiesFolderViewContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipOpportunitiesFolderViewContainer.Name = "uipOpportunitiesFolderViewContainer"
        Me.uipOpportunitiesFolderViewContainer.Size = New System.Drawing.Size(228, 87)
        Me.uipOpportunitiesFolderViewContainer.TabIndex = 0
        '
        'uiOpportinitiesForecast
        '
        Me.uiOpportinitiesForecast.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uiOpportinitiesForecast.InnerContainer = Me.uiOpportinitiesForecastContainer
        Me.uiOpportinitiesForecast.Location = New System.Drawing.Point(0, 196)
        Me.uiOpportinitiesForecast.Name = "uiOpportinitiesForecast"
        Me.uiOpportinitiesForecast.Size = New System.Drawing.Size(230, 64)
        Me.uiOpportinitiesForecast.TabIndex = 4
        Me.uiOpportinitiesForecast.Text = "Manage Forecast"
        '
        'uiOpportinitiesForecastContainer
        '
        Me.uiOpportinitiesForecastContainer.Controls.Add(Me.gridForecast)
        Me.uiOpportinitiesForecastContainer.Location = New System.Drawing.Point(1, 23)
        Me.uiOpportinitiesForecastContainer.Name = "uiOpportinitiesForecastContainer"
        Me.uiOpportinitiesForecastContainer.Size = New System.Drawing.Size(228, 40)
        Me.uiOpportinitiesForecastContainer.TabIndex = 0
        '
        'gridForecast
        '
        Me.gridForecast.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.True
        Me.gridForecast.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        Me.gridForecast.AutoEdit = True
        Me.gridForecast.ColumnAutoResize = True
        Me.gridForecast.ColumnHeaders = Janus.Windows.GridEX.InheritableBoolean.False
        JanusLayoutReference1.Instance = CType(resources.GetObject("gridForecast_DesignTimeLayout_Reference_0.Instance"), Object)
        GridEXLayout1.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {JanusLayoutReference1})
        GridEXLayout1.LayoutString = resources.GetString("gridForecast_DesignTimeLayout.LayoutString")
        Me.gridForecast.DesignTimeLayout = GridEXLayout1
        Me.gridForecast.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridForecast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.gridForecast.GridLines = Janus.Windows.GridEX.GridLines.Both
        Me.gridForecast.GroupByBoxVisible = False
        Me.gridForecast.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.gridForecast.Location = New System.Drawing.Point(0, 0)
        Me.gridForecast.Name = "gridForecast"
        Me.gridForecast.Size = New System.Drawing.Size(228, 40)
        Me.gridForecast.TabIndex = 1
        '
        'uipQuotations
        '
        Me.uipQuotations.ImageIndex = 51
        Me.uipQuotations.LargeImageIndex = 6
        Me.uipQuotations.Location = New System.Drawing.Point(0, 0)
        Me.uipQuotations.Name = "uipQuotations"
        Me.uipQuotations.Size = New System.Drawing.Size(230, 260)
        Me.uipQuotations.TabIndex = 4
        Me.uipQuotations.Text = "Quotations"
        '
        'uipQuotationsLookup
        '
        Me.uipQuotationsLookup.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipQuotationsLookup.InnerContainer = Me.uipQuotationsLookupContainer
        Me.uipQuotationsLookup.Location = New System.Drawing.Point(0, 26)
        Me.uipQuotationsLookup.MaximumSize = New System.Drawing.Size(208, 51)
        Me.uipQuotationsLookup.MinimumSize = New System.Drawing.Size(208, 51)
        Me.uipQuotationsLookup.Name = "uipQuotationsLookup"
        Me.uipQuotationsLookup.Size = New System.Drawing.Size(230, 51)
        Me.uipQuotationsLookup.TabIndex = 4
        Me.uipQuotationsLookup.Text = "Lookup"
        '
        'uipQuotationsLookupContainer
        '
        Me.uipQuotationsLookupContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipQuotationsLookupContainer.Name = "uipQuotationsLookupContainer"
        Me.uipQuotationsLookupContainer.Size = New System.Drawing.Size(228, 27)
        Me.uipQuotationsLookupContainer.TabIndex = 0
        '
        'uipQuotationsFolderView
        '
        Me.uipQuotationsFolderView.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipQuotationsFolderView.InnerContainer = Me.uipQuotationsFolderViewContainer
        Me.uipQuotationsFolderView.Location = New System.Drawing.Point(0, 81)
        Me.uipQuotationsFolderView.Name = "uipQuotationsFolderView"
        Me.uipQuotationsFolderView.Size = New System.Drawing.Size(230, 179)
        Me.uipQuotationsFolderView.TabIndex = 4
        Me.uipQuotationsFolderView.Text = "Current View"
        '
        'uipQuotationsFolderViewContainer
        '
        Me.uipQuotationsFolderViewContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipQuotationsFolderViewContainer.Name = "uipQuotationsFolderViewContainer"
        Me.uipQuotationsFolderViewContainer.Size = New System.Drawing.Size(228, 155)
        Me.uipQuotationsFolderViewContainer.TabIndex = 0
        '
        'uipSales
        '
        Me.uipSales.ImageIndex = 54
        Me.uipSales.LargeImageIndex = 7
        Me.uipSales.Location = New System.Drawing.Point(0, 0)
        Me.uipSales.Name = "uipSales"
        Me.uipSales.Size = New System.Drawing.Size(230, 260)
        Me.uipSales.TabIndex = 4
        Me.uipSales.Text = "Sales"
        '
        'uipSalesLookup
        '
        Me.uipSalesLookup.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipSalesLookup.InnerContainer = Me.uipSalesLookupContainer
        Me.uipSalesLookup.Location = New System.Drawing.Point(0, 26)
        Me.uipSalesLookup.Name = "uipSalesLookup"
        Me.uipSalesLookup.Size = New System.Drawing.Size(230, 234)
        Me.uipSalesLookup.TabIndex = 4
        Me.uipSalesLookup.Text = "Lookup"
        '
        'uipSalesLookupContainer
        '
        Me.uipSalesLookupContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipSalesLookupContainer.Name = "uipSalesLookupContainer"
        Me.uipSalesLookupContainer.Size = New System.Drawing.Size(228, 210)
        Me.uipSalesLookupContainer.TabIndex = 0
        '
        'uipActivities
        '
        Me.uipActivities.ImageIndex = 36
        Me.uipActivities.LargeImageIndex = 5
        Me.uipActivities.Location = New System.Drawing.Point(0, 0)
        Me.uipActivities.Name = "uipActivities"
        Me.uipActivities.Size = New System.Drawing.Size(230, 260)
        Me.uipActivities.TabIndex = 4
        Me.uipActivities.Text = "Activities"
        '
        'uipActivitiesLookup
        '
        Me.uipActivitiesLookup.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipActivitiesLookup.InnerContainer = Me.uipActivitiesLookupContainer
        Me.uipActivitiesLookup.Location = New System.Drawing.Point(0, 26)
        Me.uipActivitiesLookup.MaximumSize = New System.Drawing.Size(208, 51)
        Me.uipActivitiesLookup.MinimumSize = New System.Drawing.Size(208, 51)
        Me.uipActivitiesLookup.Name = "uipActivitiesLookup"
        Me.uipActivitiesLookup.Size = New System.Drawing.Size(230, 51)
        Me.uipActivitiesLookup.TabIndex = 4
        Me.uipActivitiesLookup.Text = "Lookup"
        '
        'uipActivitiesLookupContainer
        '
        Me.uipActivitiesLookupContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipActivitiesLookupContainer.Name = "uipActivitiesLookupContainer"
        Me.uipActivitiesLookupContainer.Size = New System.Drawing.Size(228, 27)
        Me.uipActivitiesLookupContainer.TabIndex = 0
        '
        'uipActivitiesTree
        '
        Me.uipActivitiesTree.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Office
        Me.uipActivitiesTree.InnerAreaStyle = Janus.Windows.UI.Dock.PanelInnerAreaStyle.Custom
        Me.uipActivitiesTree.InnerContainer = Me.uipActivitiesTreeContainer
        Me.uipActivitiesTree.Location = New System.Drawing.Point(0, 81)
        Me.uipActivitiesTree.Name = "uipActivitiesTree"
        Me.uipActivitiesTree.Size = New System.Drawing.Size(230, 100)
        Me.uipActivitiesTree.TabIndex = 4
        Me.uipActivitiesTree.Text = "All Folders"
        '
        'uipActivitiesTreeContainer
        '
        Me.uipActivitiesTreeContainer.Controls.Add(Me.treeActivities)
        Me.uipActivitiesTreeContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipActivitiesTreeContainer.Name = "uipActivitiesTreeContainer"
        Me.uipActivitiesTreeContainer.Size = New System.Drawing.Size(228, 76)
        Me.uipActivitiesTreeContainer.TabIndex = 0
        Me.uipActivitiesTreeContainer.TabStop = False
        '
        'treeActivities
        '
        Me.treeActivities.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.treeActivities.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeActivities.ImageList = Me.imgToolbars
        Me.treeActivities.Location = New System.Drawing.Point(0, 0)
        Me.treeActivities.Name = "treeActivities"
        Me.treeActivities.ScrollBarWidth = 17
        Me.treeActivities.SettingsKey = "treeActivities"
        Me.treeActivities.Size = New System.Drawing.Size(228, 76)
        Me.treeActivities.TabIndex = 0
        Me.treeActivities.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        Me.treeActivities.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'imgToolbars
        '
        Me.imgToolbars.ImageStream = CType(resources.GetObject("imgToolbars.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbars.TransparentColor = System.Drawing.Color.Transparent
        Me.imgToolbars.Images.SetKeyName(0, "")
        Me.imgToolbars.Images.SetKeyName(1, "")
        Me.imgToolbars.Images.SetKeyName(2, "")
        Me.imgToolbars.Images.SetKeyName(3, "")
        Me.imgToolbars.Images.SetKeyName(4, "")
        Me.imgToolbars.Images.SetKeyName(5, "")
        Me.imgToolbars.Images.SetKeyName(6, "")
        Me.imgToolbars.Images.SetKeyName(7, "")
        Me.imgToolbars.Images.SetKeyName(8, "")
        Me.imgToolbars.Images.SetKeyName(9, "")
        Me.imgToolbars.Images.SetKeyName(10, "")
        Me.imgToolbars.Images.SetKeyName(11, "")
        Me.imgToolbars.Images.SetKeyName(12, "")
        Me.imgToolbars.Images.SetKeyName(13, "")
        Me.imgToolbars.Images.SetKeyName(14, "")
        Me.imgToolbars.Images.SetKeyName(15, "")
        Me.imgToolbars.Images.SetKeyName(16, "")
        Me.imgToolbars.Images.SetKeyName(17, "")
        Me.imgToolbars.Images.SetKeyName(18, "")
        Me.imgToolbars.Images.SetKeyName(19, "")
        Me.imgToolbars.Images.SetKeyName(20, "")
        Me.imgToolbars.Images.SetKeyName(21, "")
        Me.imgToolbars.Images.SetKeyName(22, "")
        Me.imgToolbars.Images.SetKeyName(23, "")
        Me.imgToolbars.Images.SetKeyName(24, "")
        Me.imgToolbars.Images.SetKeyName(25, "")
        Me.imgToolbars.Images.SetKeyName(26, "")
        Me.imgToolbars.Images.SetKeyName(27, "")
        Me.imgToolbars.Images.SetKeyName(28, "")
        Me.imgToolbars.Images.SetKeyName(29, "")
        Me.imgToolbars.Images.SetKeyName(30, "")
        Me.imgToolbars.Images.SetKeyName(31, "CalendarIcon")
        Me.imgToolbars.Images.SetKeyName(32, "actionplan_red.ico")
        Me.imgToolbars.Images.SetKeyName(33, "")
        Me.imgToolbars.Images.SetKeyName(34, "16.16.32.OUTLOOK.EXE.00058.ico")
        Me.imgToolbars.Images.SetKeyName(35, "")
        Me.imgToolbars.Images.SetKeyName(36, "")
        Me.imgToolbars.Images.SetKeyName(37, "disk_blue.ico")
        Me.imgToolbars.Images.SetKeyName(38, "data_edit.ico")
        Me.imgToolbars.Images.SetKeyName(39, "refresh.ico")
        Me.imgToolbars.Images.SetKeyName(40, "import1.ico")
        Me.imgToolbars.Images.SetKeyName(41, "data_connection.ico")
        Me.imgToolbars.Images.SetKeyName(42, "data_delete.ico")
        Me.imgToolbars.Images.SetKeyName(43, "data_new.ico")
        Me.imgToolbars.Images.SetKeyName(44, "data_refresh16.ico")
        Me.imgToolbars.Images.SetKeyName(45, "data_view16.ico")
        Me.imgToolbars.Images.SetKeyName(46, "users16.ico")
        Me.imgToolbars.Images.SetKeyName(47, "earth_connection16.ico")
        Me.imgToolbars.Images.SetKeyName(48, "earth_view16.ico")
        Me.imgToolbars.Images.SetKeyName(49, "data_up16.ico")
        Me.imgToolbars.Images.SetKeyName(50, "about.png")
        Me.imgToolbars.Images.SetKeyName(51, "index16.ico")
        Me.imgToolbars.Images.SetKeyName(52, "folders.png")
        Me.imgToolbars.Images.SetKeyName(53, "folder_into.png")
        Me.imgToolbars.Images.SetKeyName(54, "0-Dollar-icon16.png")
        Me.imgToolbars.Images.SetKeyName(55, "chart_area.ico")
        Me.imgToolbars.Images.SetKeyName(56, "users2.ico")
        Me.imgToolbars.Images.SetKeyName(57, "first_aid_box.ico")
        Me.imgToolbars.Images.SetKeyName(58, "signboard_empty.ico")
        '
        'uipActivitiesFolderView
        '
        Me.uipActivitiesFolderView.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Office
        Me.uipActivitiesFolderView.InnerAreaStyle = Janus.Windows.UI.Dock.PanelInnerAreaStyle.Custom
        Me.uipActivitiesFolderView.InnerContainer = Me.uipActivitiesFolderViewContainer
        Me.uipActivitiesFolderView.Location = New System.Drawing.Point(0, 185)
        Me.uipActivitiesFolderView.Name = "uipActivitiesFolderView"
        Me.uipActivitiesFolderView.Size = New System.Drawing.Size(230, 75)
        Me.uipActivitiesFolderView.TabIndex = 4
        Me.uipActivitiesFolderView.Text = "Current View"
        '
        'uipActivitiesFolderViewContainer
        '
        Me.uipActivitiesFolderViewContainer.AutoScroll = True
        Me.uipActivitiesFolderViewContainer.Controls.Add(Me.ActivityDateFilter)
        Me.uipActivitiesFolderViewContainer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.uipActivitiesFolderViewContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipActivitiesFolderViewContainer.Name = "uipActivitiesFolderViewContainer"
        Me.uipActivitiesFolderViewContainer.Size = New System.Drawing.Size(228, 51)
        Me.uipActivitiesFolderViewContainer.TabIndex = 0
        Me.uipActivitiesFolderViewContainer.TabStop = False
        '
        'ActivityDateFilter
        '
        Me.ActivityDateFilter.AutoChangeValue = False
        Me.ActivityDateFilter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ActivityDateFilter.Location = New System.Drawing.Point(0, -29)
        Me.ActivityDateFilter.Margin = New System.Windows.Forms.Padding(0)
        Me.ActivityDateFilter.Name = "ActivityDateFilter"
        Me.ActivityDateFilter.RestrictDates = False
        Me.ActivityDateFilter.Size = New System.Drawing.Size(228, 80)
        Me.ActivityDateFilter.TabIndex = 0
        '
        'uipMeetings
        '
        Me.uipMeetings.ImageIndex = 31
        Me.uipMeetings.LargeImageIndex = 1
        Me.uipMeetings.Location = New System.Drawing.Point(0, 0)
        Me.uipMeetings.Name = "uipMeetings"
        Me.uipMeetings.Size = New System.Drawing.Size(230, 260)
        Me.uipMeetings.TabIndex = 4
        Me.uipMeetings.Text = "Calendar"
        '
        'uipCalendarDateSelector
        '
        Me.uipCalendarDateSelector.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Office
        Me.uipCalendarDateSelector.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uipCalendarDateSelector.InnerContainer = Me.uipCalendarDateSelectorContainer
        Me.uipCalendarDateSelector.Location = New System.Drawing.Point(0, 26)
        Me.uipCalendarDateSelector.Name = "uipCalendarDateSelector"
        Me.uipCalendarDateSelector.Size = New System.Drawing.Size(230, 117)
        Me.uipCalendarDateSelector.TabIndex = 4
        '
        'uipCalendarDateSelectorContainer
        '
        Me.uipCalendarDateSelectorContainer.Controls.Add(Me.lblSelectCurrentMonth)
        Me.uipCalendarDateSelectorContainer.Controls.Add(Me.dateSelector)
        Me.uipCalendarDateSelectorContainer.Location = New System.Drawing.Point(1, 1)
        Me.uipCalendarDateSelectorContainer.Name = "uipCalendarDateSelectorContainer"
        Me.uipCalendarDateSelectorContainer.Size = New System.Drawing.Size(228, 115)
        Me.uipCalendarDateSelectorContainer.TabIndex = 0
        Me.uipCalendarDateSelectorContainer.TabStop = False
        '
        'lblSelectCurrentMonth
        '
        Me.lblSelectCurrentMonth.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectCurrentMonth.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblSelectCurrentMonth.Location = New System.Drawing.Point(0, 102)
        Me.lblSelectCurrentMonth.Name = "lblSelectCurrentMonth"
        Me.lblSelectCurrentMonth.Size = New System.Drawing.Size(228, 13)
        Me.lblSelectCurrentMonth.TabIndex = 1
        Me.lblSelectCurrentMonth.TabStop = True
        Me.lblSelectCurrentMonth.Text = "Current Month"
        Me.lblSelectCurrentMonth.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'dateSelector
        '
        Me.dateSelector.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.dateSelector.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.dateSelector.DateTime = New Date(2013, 1, 23, 0, 0, 0, 0)
        Me.dateSelector.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dateSelector.HighlightTodayCell = DevExpress.Utils.DefaultBoolean.[Default]
        Me.dateSelector.HotDate = Nothing
        Me.dateSelector.Location = New System.Drawing.Point(0, 0)
        Me.dateSelector.Name = "dateSelector"
        Me.dateSelector.Size = New System.Drawing.Size(228, 115)
        Me.dateSelector.TabIndex = 0
        '
        'uipVisibleCalendars
        '
        Me.uipVisibleCalendars.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Office
        Me.uipVisibleCalendars.InnerContainer = Me.uipVisibleCalendarsContainer
        Me.uipVisibleCalendars.Location = New System.Drawing.Point(0, 147)
        Me.uipVisibleCalendars.Name = "uipVisibleCalendars"
        Me.uipVisibleCalendars.Size = New System.Drawing.Size(230, 113)
        Me.uipVisibleCalendars.TabIndex = 4
        Me.uipVisibleCalendars.Text = "Calendars"
        '
        'uipVisibleCalendarsContainer
        '
        Me.uipVisibleCalendarsContainer.Controls.Add(Me.ScheduleOwnersList)
        Me.uipVisibleCalendarsContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipVisibleCalendarsContainer.Name = "uipVisibleCalendarsContainer"
        Me.uipVisibleCalendarsContainer.Size = New System.Drawing.Size(228, 89)
        Me.uipVisibleCalendarsContainer.TabIndex = 0
        '
        'ScheduleOwnersList
        '
        Me.ScheduleOwnersList.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.ScheduleOwnersList.ColumnAutoResize = True
        Me.ScheduleOwnersList.ColumnHeaders = Janus.Windows.GridEX.InheritableBoolean.False
        GridEXLayout2.LayoutString = resources.GetString("ScheduleOwnersList_DesignTimeLayout.LayoutString")
        Me.ScheduleOwnersList.DesignTimeLayout = GridEXLayout2
        Me.ScheduleOwnersList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScheduleOwnersList.GridLines = Janus.Windows.GridEX.GridLines.Both
        Me.ScheduleOwnersList.GroupByBoxVisible = False
        Me.ScheduleOwnersList.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.ScheduleOwnersList.Location = New System.Drawing.Point(0, 0)
        Me.ScheduleOwnersList.Name = "ScheduleOwnersList"
        Me.ScheduleOwnersList.ScrollBarWidth = 17
        Me.ScheduleOwnersList.Size = New System.Drawing.Size(228, 89)
        Me.ScheduleOwnersList.TabIndex = 0
        Me.ScheduleOwnersList.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'uipDashboards
        '
        Me.uipDashboards.ImageIndex = 55
        Me.uipDashboards.LargeImageIndex = 8
        Me.uipDashboards.Location = New System.Drawing.Point(0, 0)
        Me.uipDashboards.Name = "uipDashboards"
        Me.uipDashboards.Size = New System.Drawing.Size(230, 260)
        Me.uipDashboards.TabIndex = 4
        Me.uipDashboards.Text = "Dashboards"
        '
        'uipDashboardsSelect
        '
        Me.uipDashboardsSelect.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipDashboardsSelect.InnerContainer = Me.uipDashboardsSelectContainer
        Me.uipDashboardsSelect.Location = New System.Drawing.Point(0, 26)
        Me.uipDashboardsSelect.Name = "uipDashboardsSelect"
        Me.uipDashboardsSelect.Size = New System.Drawing.Size(230, 234)
        Me.uipDashboardsSelect.TabIndex = 4
        Me.uipDashboardsSelect.Text = "Lookup"
        '
        'uipDashboardsSelectContainer
        '
        Me.uipDashboardsSelectContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipDashboardsSelectContainer.Name = "uipDashboardsSelectContainer"
        Me.uipDashboardsSelectContainer.Size = New System.Drawing.Size(228, 210)
        Me.uipDashboardsSelectContainer.TabIndex = 0
        '
        'uipLeads
        '
        Me.uipLeads.ImageIndex = 56
        Me.uipLeads.LargeImageIndex = 9
        Me.uipLeads.Location = New System.Drawing.Point(0, 0)
        Me.uipLeads.Name = "uipLeads"
        Me.uipLeads.Size = New System.Drawing.Size(230, 260)
        Me.uipLeads.TabIndex = 4
        Me.uipLeads.Text = "Leads"
        '
        'uipLeadsLookup
        '
        Me.uipLeadsLookup.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipLeadsLookup.InnerContainer = Me.uipLeadsLookupContainer
        Me.uipLeadsLookup.Location = New System.Drawing.Point(0, 26)
        Me.uipLeadsLookup.Name = "uipLeadsLookup"
        Me.uipLeadsLookup.Size = New System.Drawing.Size(230, 234)
        Me.uipLeadsLookup.TabIndex = 4
        Me.uipLeadsLookup.Text = "Lookup"
        '
        'uipLeadsLookupContainer
        '
        Me.uipLeadsLookupContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipLeadsLookupContainer.Name = "uipLeadsLookupContainer"
        Me.uipLeadsLookupContainer.Size = New System.Drawing.Size(228, 210)
        Me.uipLeadsLookupContainer.TabIndex = 0
        '
        'uipCases
        '
        Me.uipCases.ImageIndex = 57
        Me.uipCases.LargeImageIndex = 10
        Me.uipCases.Location = New System.Drawing.Point(0, 0)
        Me.uipCases.Name = "uipCases"
        Me.uipCases.Size = New System.Drawing.Size(230, 260)
        Me.uipCases.TabIndex = 4
        Me.uipCases.Text = "Cases"
        '
        'uipCasesLookup
        '
        Me.uipCasesLookup.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipCasesLookup.InnerContainer = Me.uipCasesLookupContainer
        Me.uipCasesLookup.Location = New System.Drawing.Point(0, 26)
        Me.uipCasesLookup.Name = "uipCasesLookup"
        Me.uipCasesLookup.Size = New System.Drawing.Size(230, 234)
        Me.uipCasesLookup.TabIndex = 4
        Me.uipCasesLookup.Text = "Lookup"
        '
        'uipCasesLookupContainer
        '
        Me.uipCasesLookupContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipCasesLookupContainer.Name = "uipCasesLookupContainer"
        Me.uipCasesLookupContainer.Size = New System.Drawing.Size(228, 210)
        Me.uipCasesLookupContainer.TabIndex = 0
        '
        'uipCampaigns
        '
        Me.uipCampaigns.ImageIndex = 58
        Me.uipCampaigns.LargeImageIndex = 11
        Me.uipCampaigns.Location = New System.Drawing.Point(0, 0)
        Me.uipCampaigns.Name = "uipCampaigns"
        Me.uipCampaigns.Size = New System.Drawing.Size(230, 260)
        Me.uipCampaigns.TabIndex = 4
        Me.uipCampaigns.Text = "Campaigns"
        '
        'uipCampaignsLookup
        '
        Me.uipCampaignsLookup.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Custom
        Me.uipCampaignsLookup.InnerContainer = Me.uipCampaignsLookupContainer
        Me.uipCampaignsLookup.Location = New System.Drawing.Point(0, 26)
        Me.uipCampaignsLookup.Name = "uipCampaignsLookup"
        Me.uipCampaignsLookup.Size = New System.Drawing.Size(230, 234)
        Me.uipCampaignsLookup.TabIndex = 4
        Me.uipCampaignsLookup.Text = "Lookup"
        '
        'uipCampaignsLookupContainer
        '
        Me.uipCampaignsLookupContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipCampaignsLookupContainer.Name = "uipCampaignsLookupContainer"
        Me.uipCampaignsLookupContainer.Size = New System.Drawing.Size(228, 210)
        Me.uipCampaignsLookupContainer.TabIndex = 0
        '
        'VisualStyleManager
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Office"
        JanusColorScheme1.Office2007CustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.UseThemes = False
        JanusColorScheme2.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme2.Name = "OfficeThemes"
        JanusColorScheme2.Office2007CustomColor = System.Drawing.Color.Empty
        Me.VisualStyleManager.ColorSchemes.Add(JanusColorScheme1)
        Me.VisualStyleManager.ColorSchemes.Add(JanusColorScheme2)
        Me.VisualStyleManager.DefaultColorScheme = "OfficeThemes"
        '
        'commandManager
        '
        Me.commandManager.AllowCustomize = Janus.Windows.UI.InheritableBoolean.True
        Me.commandManager.AlwaysShowFullMenus = True
        Me.commandManager.BottomRebar = Me.BottomRebar1
        Me.commandManager.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.tbStandard, Me.tbMainMenu})
        Me.commandManager.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdFile, Me.cmdExit, Me.cmdView, Me.cmdNewItem, Me.cmdPrint, Me.cmdPrintPreview, Me.cmdDelete, Me.cmdEdit, Me.cmdGo, Me.cmdActions, Me.cmdHelp, Me.cmdAbout, Me.cmdViewNavigationPane, Me.cmdViewToolbars, Me.cmdViewStatusBar, Me.cmdViewStandard, Me.cmdCustomize, Me.cmdVisualStyle, Me.cmdViewDetailsPane, Me.cmdViewTabsPane, Me.cmdTools, Me.cmdDictionaries, Me.cmdSave, Me.cmdRefresh, Me.cmdImportWizard, Me.cmdDatabase, Me.cmdNewLocalDatabase, Me.cmdOpenLocalDatabase, Me.cmdCloseDatabase, Me.cmdDbFile, Me.cmdSync, Me.cmdSyncOptions, Me.cmdReports, Me.cmdAccountReport, Me.cmdContactReport, Me.cmdActivityReport, Me.cmdPipelineReport, Me.cmdRegistration, Me.cmdManageItems, Me.cmdImportItems, Me.cmdServerDatabase, Me.cmdOutlookSync, Me.cmdCheckForUpdates, Me.cmdShowFiles, Me.cmdOnlineHelpTE, Me.cmdOpenOwnersManual, Me.cmdOpenQuickStartImplementationGuide, Me.cmdOpenManualUserTraining, Me.cmdOpenUserGuideSE, Me.cmdConfigureEMail, Me.cmdConfigureClient, Me.cmdImportPackage, Me.cmdFillObjectByCombo, Me.cmdAuditChanges, Me.cmdShowLogs, Me.cmdShowDatabases, Me.cmdSupportWebsite, Me.cmdDownloadUpdates, Me.cmdPreferences, Me.cmdSalesReport, Me.cmdUploadAttachments, Me.cmdOpen, Me.cmdAdvancedReport, Me.cmdImportLeads, Me.cmdQBIntegration, Me.cmdRefreshReports, Me.cmdReleaseNotes, Me.cmdOpenSpellcheckDictionaries, Me.cmdSearchAuditLog, Me.cmdForceUpload})
        Me.commandManager.ContainerControl = Me
        Me.commandManager.Id = New System.Guid("5f016e33-1eb2-4830-a178-2655665d97aa")
        Me.commandManager.ImageList = Me.imgToolbars
        Me.commandManager.LeftRebar = Me.LeftRebar1
        Me.commandManager.RightRebar = Me.RightRebar1
        Me.commandManager.SettingsKey = "mainCommandManager"
        Me.commandManager.TopRebar = Me.TopRebar
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.commandManager
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(0, 0)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'tbStandard
        '
        Me.tbStandard.CommandManager = Me.commandManager
        Me.tbStandard.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdNewItem1, Me.cmdOpen1, Me.cmdSeparator1, Me.cmdPrint1, Me.cmdPrintPreview1, Me.cmdSeparator2, Me.cmdDelete1, Me.cmdEdit1, Me.cmdSave1, Me.cmdSeparator3, Me.cmdRefresh2, Me.Separator3, Me.cmdSync2})
        Me.tbStandard.CommandsStyle = Janus.Windows.UI.CommandBars.CommandStyle.Text
        Me.tbStandard.Key = "Standard"
        Me.tbStandard.Location = New System.Drawing.Point(0, 26)
        Me.tbStandard.Name = "tbStandard"
        Me.tbStandard.RowIndex = 1
        Me.tbStandard.Size = New System.Drawing.Size(580, 28)
        Me.tbStandard.Text = "Standard"
        '
        'cmdNewItem1
        '
        Me.cmdNewItem1.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdNewItem1.ImageIndex = 26
        Me.cmdNewItem1.Key = "cmdNewItem"
        Me.cmdNewItem1.Name = "cmdNewItem1"
        '
        'cmdOpen1
        '
        Me.cmdOpen1.Key = "cmdOpen"
        Me.cmdOpen1.Name = "cmdOpen1"
        '
        'cmdSeparator1
        '
        Me.cmdSeparator1.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator1.Key = "Separator"
        Me.cmdSeparator1.Name = "cmdSeparator1"
        '
        'cmdPrint1
        '
        Me.cmdPrint1.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdPrint1.Key = "cmdPrint"
        Me.cmdPrint1.MergeOrder = 1
        Me.cmdPrint1.Name = "cmdPrint1"
        '
        'cmdPrintPreview1
        '
        Me.cmdPrintPreview1.Key = "cmdPrintPreview"
        Me.cmdPrintPreview1.MergeOrder = 1
        Me.cmdPrintPreview1.Name = "cmdPrintPreview1"
        '
        'cmdSeparator2
        '
        Me.cmdSeparator2.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator2.Key = "Separator"
        Me.cmdSeparator2.MergeOrder = 1
        Me.cmdSeparator2.Name = "cmdSeparator2"
        '
        'cmdDelete1
        '
        Me.cmdDelete1.Key = "cmdDelete"
        Me.cmdDelete1.MergeOrder = 2
        Me.cmdDelete1.Name = "cmdDelete1"
        '
        'cmdEdit1
        '
        Me.cmdEdit1.Key = "cmdEdit"
        Me.cmdEdit1.MergeOrder = 2
        Me.cmdEdit1.Name = "cmdEdit1"
        '
        'cmdSave1
        '
        Me.cmdSave1.Key = "cmdSave"
        Me.cmdSave1.MergeOrder = 2
        Me.cmdSave1.Name = "cmdSave1"
        '
        'cmdSeparator3
        '
        Me.cmdSeparator3.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator3.Key = "Separator"
        Me.cmdSeparator3.MergeOrder = 2
        Me.cmdSeparator3.Name = "cmdSeparator3"
        '
        'cmdRefresh2
        '
        Me.cmdRefresh2.Key = "cmdRefresh"
        Me.cmdRefresh2.MergeOrder = 2
        Me.cmdRefresh2.Name = "cmdRefresh2"
        '
        'Separator3
        '
        Me.Separator3.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator3.Key = "Separator"
        Me.Separator3.MergeOrder = 2
        Me.Separator3.Name = "Separator3"
        '
        'cmdSync2
        '
        Me.cmdSync2.Key = "cmdSync"
        Me.cmdSync2.Name = "cmdSync2"
        '
        'tbMainMenu
        '
        Me.tbMainMenu.AllowClose = Janus.Windows.UI.InheritableBoolean.False
        Me.tbMainMenu.AllowCustomize = Janus.Windows.UI.InheritableBoolean.False
        Me.tbMainMenu.CommandBarType = Janus.Windows.UI.CommandBars.CommandBarType.Menu
        Me.tbMainMenu.CommandManager = Me.commandManager
        Me.tbMainMenu.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdFile1, Me.cmdView1, Me.cmdGo1, Me.cmdActions1, Me.cmdDbFile1, Me.cmdDatabase1, Me.cmdTools1, Me.cmdReports1, Me.cmdHelp1})
        Me.tbMainMenu.FullRow = True
        Me.tbMainMenu.Key = "MainMenu"
        Me.tbMainMenu.Location = New System.Drawing.Point(0, 0)
        Me.tbMainMenu.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.tbMainMenu.Name = "tbMainMenu"
        Me.tbMainMenu.RowIndex = 0
        Me.tbMainMenu.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.tbMainMenu.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.tbMainMenu.Size = New System.Drawing.Size(1142, 26)
        Me.tbMainMenu.Text = "Main Menu"
        '
        'cmdFile1
        '
        Me.cmdFile1.Key = "cmdFile"
        Me.cmdFile1.Name = "cmdFile1"
        '
        'cmdView1
        '
        Me.cmdView1.Key = "cmdView"
        Me.cmdView1.Name = "cmdView1"
        '
        'cmdGo1
        '
        Me.cmdGo1.Key = "cmdGo"
        Me.cmdGo1.Name = "cmdGo1"
        '
        'cmdActions1
        '
        Me.cmdActions1.Key = "cmdActions"
        Me.cmdActions1.Name = "cmdActions1"
        '
        'cmdDbFile1
        '
        Me.cmdDbFile1.Key = "cmdDbFile"
        Me.cmdDbFile1.Name = "cmdDbFile1"
        '
        'cmdDatabase1
        '
        Me.cmdDatabase1.Key = "cmdDatabase"
        Me.cmdDatabase1.MergeOrder = 1
        Me.cmdDatabase1.Name = "cmdDatabase1"
        '
        'cmdTools1
        '
        Me.cmdTools1.Key = "cmdTools"
        Me.cmdTools1.MergeOrder = 1
        Me.cmdTools1.Name = "cmdTools1"
        '
        'cmdReports1
        '
        Me.cmdReports1.Key = "cmdReports"
        Me.cmdReports1.MergeOrder = 1
        Me.cmdReports1.Name = "cmdReports1"
        '
        'cmdHelp1
        '
        Me.cmdHelp1.Key = "cmdHelp"
        Me.cmdHelp1.MergeOrder = 1
        Me.cmdHelp1.Name = "cmdHelp1"
        '
        'cmdFile
        '
        Me.cmdFile.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdNewItem2, Me.cmdSeparator4, Me.cmdPrint2, Me.cmdPrintPreview2, Me.SeparatorBeforeDownloadUpdates, Me.cmdDownloadUpdates1, Me.SeparatorBeforeExit, Me.cmdExit1})
        Me.cmdFile.Key = "cmdFile"
        Me.cmdFile.Name = "cmdFile"
        Me.cmdFile.Text = "&File"
        '
        'cmdNewItem2
        '
        Me.cmdNewItem2.Key = "cmdNewItem"
        Me.cmdNewItem2.Name = "cmdNewItem2"
        '
        'cmdSeparator4
        '
        Me.cmdSeparator4.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator4.Key = "Separator"
        Me.cmdSeparator4.Name = "cmdSeparator4"
        '
        'cmdPrint2
        '
        Me.cmdPrint2.Key = "cmdPrint"
        Me.cmdPrint2.MergeOrder = 1
        Me.cmdPrint2.Name = "cmdPrint2"
        '
        'cmdPrintPreview2
        '
        Me.cmdPrintPreview2.Key = "cmdPrintPreview"
        Me.cmdPrintPreview2.MergeOrder = 1
        Me.cmdPrintPreview2.Name = "cmdPrintPreview2"
        '
        'SeparatorBeforeDownloadUpdates
        '
        Me.SeparatorBeforeDownloadUpdates.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.SeparatorBeforeDownloadUpdates.Key = "Separator"
        Me.SeparatorBeforeDownloadUpdates.MergeOrder = 2
        Me.SeparatorBeforeDownloadUpdates.Name = "SeparatorBeforeDownloadUpdates"
        '
        'cmdDownloadUpdates1
        '
        Me.cmdDownloadUpdates1.Key = "cmdDownloadUpdates"
        Me.cmdDownloadUpdates1.Name = "cmdDownloadUpdates1"
        '
        'SeparatorBeforeExit
        '
        Me.SeparatorBeforeExit.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.SeparatorBeforeExit.Key = "Separator"
        Me.SeparatorBeforeExit.Name = "SeparatorBeforeExit"
        '
        'cmdExit1
        '
        Me.cmdExit1.Key = "cmdExit"
        Me.cmdExit1.MergeOrder = 2
        Me.cmdExit1.Name = "cmdExit1"
        '
        'cmdExit
        '
        Me.cmdExit.Key = "cmdExit"
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Text = "E&xit"
        '
        'cmdView
        '
        Me.cmdView.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdViewNavigationPane1, Me.cmdViewDetailsPane1, Me.cmdViewTabsPane1, Me.cmdViewStatusBar1, Me.cmdSeparator5, Me.cmdVisualStyle1, Me.cmdViewToolbar1})
        Me.cmdView.Key = "cmdView"
        Me.cmdView.Name = "cmdView"
        Me.cmdView.Text = "&View"
        '
        'cmdViewNavigationPane1
        '
        Me.cmdViewNavigationPane1.ImageIndex = 5
        Me.cmdViewNavigationPane1.Key = "cdmViewNavigationPane"
        Me.cmdViewNavigationPane1.Name = "cmdViewNavigationPane1"
        '
        'cmdViewDetailsPane1
        '
        Me.cmdViewDetailsPane1.Key = "cmdViewDetailsPane"
        Me.cmdViewDetailsPane1.Name = "cmdViewDetailsPane1"
        Me.cmdViewDetailsPane1.Shortcut = System.Windows.Forms.Shortcut.AltF2
        '
        'cmdViewTabsPane1
        '
        Me.cmdViewTabsPane1.Key = "cmdViewTabsPane"
        Me.cmdViewTabsPane1.Name = "cmdViewTabsPane1"
        '
        'cmdViewStatusBar1
        '
        Me.cmdViewStatusBar1.FrequencyMode = Janus.Windows.UI.CommandBars.FrequencyMode.UsageData
        Me.cmdViewStatusBar1.Key = "cmdViewStatusBar"
        Me.cmdViewStatusBar1.Name = "cmdViewStatusBar1"
        '
        'cmdSeparator5
        '
        Me.cmdSeparator5.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator5.Key = "Separator"
        Me.cmdSeparator5.Name = "cmdSeparator5"
        '
        'cmdVisualStyle1
        '
        Me.cmdVisualStyle1.ControlValue = System.Drawing.Color.Black
        Me.cmdVisualStyle1.Key = "cmdVisualStyle"
        Me.cmdVisualStyle1.Name = "cmdVisualStyle1"
        '
        'cmdViewToolbar1
        '
        Me.cmdViewToolbar1.Key = "cmdViewToolbars"
        Me.cmdViewToolbar1.MergeOrder = 2
        Me.cmdViewToolbar1.Name = "cmdViewToolbar1"
        '
        'cmdNewItem
        '
        Me.cmdNewItem.Key = "cmdNewItem"
        Me.cmdNewItem.Name = "cmdNewItem"
        Me.cmdNewItem.Text = "&New"
        Me.cmdNewItem.ToolTipText = "New..."
        '
        'cmdPrint
        '
        Me.cmdPrint.ImageIndex = 0
        Me.cmdPrint.Key = "cmdPrint"
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Text = "Print"
        Me.cmdPrint.ToolTipText = "Print"
        '
        'cmdPrintPreview
        '
        Me.cmdPrintPreview.ImageIndex = 1
        Me.cmdPrintPreview.Key = "cmdPrintPreview"
        Me.cmdPrintPreview.Name = "cmdPrintPreview"
        Me.cmdPrintPreview.Text = "Print Preview"
        Me.cmdPrintPreview.ToolTipText = "Print Preview"
        '
        'cmdDelete
        '
        Me.cmdDelete.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdDelete.ImageIndex = 3
        Me.cmdDelete.Key = "cmdDelete"
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.ToolTipText = "Delete"
        '
        'cmdEdit
        '
        Me.cmdEdit.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdEdit.ImageIndex = 2
        Me.cmdEdit.Key = "cmdEdit"
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Text = "Edit"
        Me.cmdEdit.ToolTipText = "Edit"
        '
        'cmdGo
        '
        Me.cmdGo.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdSeparator6, Me.cmdSeparator7})
        Me.cmdGo.Key = "cmdGo"
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.Text = "&Go"
        '
        'cmdSeparator6
        '
        Me.cmdSeparator6.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator6.Key = "Separator"
        Me.cmdSeparator6.Name = "cmdSeparator6"
        '
        'cmdSeparator7
        '
        Me.cmdSeparator7.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator7.Key = "Separator"
        Me.cmdSeparator7.Name = "cmdSeparator7"
        '
        'cmdActions
        '
        Me.cmdActions.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdRefresh1, Me.Separator2})
        Me.cmdActions.Key = "cmdActions"
        Me.cmdActions.MergeType = Janus.Windows.UI.CommandBars.CommandMergeType.MergeItems
        Me.cmdActions.Name = "cmdActions"
        Me.cmdActions.Text = "&Actions"
        '
        'cmdRefresh1
        '
        Me.cmdRefresh1.Key = "cmdRefresh"
        Me.cmdRefresh1.Name = "cmdRefresh1"
        '
        'Separator2
        '
        Me.Separator2.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator2.Key = "Separator"
        Me.Separator2.Name = "Separator2"
        '
        'cmdHelp
        '
        Me.cmdHelp.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdOnlineHelp1, Me.cmdSupportWebsite1, Me.cmdOpenUserGuideSE1, Me.cmdReleaseNotes1, Me.Separator10, Me.cmdRegistration1, Me.cmdShowFiles1, Me.Separator15, Me.cmdShowLogs1, Me.cmdShowDatabases1, Me.Separator8, Me.cmdAbout1})
        Me.cmdHelp.Key = "cmdHelp"
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Text = "&Help"
        '
        'cmdOnlineHelp1
        '
        Me.cmdOnlineHelp1.Key = "cmdOnlineHelp"
        Me.cmdOnlineHelp1.Name = "cmdOnlineHelp1"
        Me.cmdOnlineHelp1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'cmdSupportWebsite1
        '
        Me.cmdSupportWebsite1.Key = "cmdSupportWebsite"
        Me.cmdSupportWebsite1.Name = "cmdSupportWebsite1"
        '
        'cmdOpenUserGuideSE1
        '
        Me.cmdOpenUserGuideSE1.Key = "cmdOpenUserGuideSE"
        Me.cmdOpenUserGuideSE1.Name = "cmdOpenUserGuideSE1"
        '
        'cmdReleaseNotes1
        '
        Me.cmdReleaseNotes1.Key = "cmdReleaseNotes"
        Me.cmdReleaseNotes1.Name = "cmdReleaseNotes1"
        '
        'Separator10
        '
        Me.Separator10.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator10.Key = "Separator"
        Me.Separator10.Name = "Separator10"
        '
        'cmdRegistration1
        '
        Me.cmdRegistration1.Key = "cmdRegistration"
        Me.cmdRegistration1.Name = "cmdRegistration1"
        '
        'cmdShowFiles1
        '
        Me.cmdShowFiles1.Key = "cmdShowFiles"
        Me.cmdShowFiles1.Name = "cmdShowFiles1"
        '
        'Separator15
        '
        Me.Separator15.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator15.Key = "Separator"
        Me.Separator15.Name = "Separator15"
        '
        'cmdShowLogs1
        '
        Me.cmdShowLogs1.Key = "cmdShowLogs"
        Me.cmdShowLogs1.Name = "cmdShowLogs1"
        '
        'cmdShowDatabases1
        '
        Me.cmdShowDatabases1.Key = "cmdShowDatabases"
        Me.cmdShowDatabases1.Name = "cmdShowDatabases1"
        '
        'Separator8
        '
        Me.Separator8.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator8.Key = "Separator"
        Me.Separator8.Name = "Separator8"
        '
        'cmdAbout1
        '
        Me.cmdAbout1.Key = "cmdAbout"
        Me.cmdAbout1.Name = "cmdAbout1"
        '
        'cmdAbout
        '
        Me.cmdAbout.ImageIndex = 50
        Me.cmdAbout.Key = "cmdAbout"
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.Text = "&About"
        '
        'cmdViewNavigationPane
        '
        Me.cmdViewNavigationPane.Checked = Janus.Windows.UI.InheritableBoolean.True
        Me.cmdViewNavigationPane.Key = "cdmViewNavigationPane"
        Me.cmdViewNavigationPane.Name = "cmdViewNavigationPane"
        Me.cmdViewNavigationPane.Shortcut = System.Windows.Forms.Shortcut.AltF1
        Me.cmdViewNavigationPane.Text = "Navigation Pane"
        '
        'cmdViewToolbars
        '
        Me.cmdViewToolbars.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdViewStandard1, Me.cmdSeparator10, Me.cmdCustomize1})
        Me.cmdViewToolbars.Key = "cmdViewToolbars"
        Me.cmdViewToolbars.Name = "cmdViewToolbars"
        Me.cmdViewToolbars.Text = "Toolbars"
        '
        'cmdViewStandard1
        '
        Me.cmdViewStandard1.Key = "cmdViewStandard"
        Me.cmdViewStandard1.Name = "cmdViewStandard1"
        '
        'cmdSeparator10
        '
        Me.cmdSeparator10.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator10.Key = "Separator"
        Me.cmdSeparator10.Name = "cmdSeparator10"
        '
        'cmdCustomize1
        '
        Me.cmdCustomize1.Key = "cmdCustomize"
        Me.cmdCustomize1.Name = "cmdCustomize1"
        '
        'cmdViewStatusBar
        '
        Me.cmdViewStatusBar.Checked = Janus.Windows.UI.InheritableBoolean.True
        Me.cmdViewStatusBar.FrequencyMode = Janus.Windows.UI.CommandBars.FrequencyMode.UsageData
        Me.cmdViewStatusBar.Key = "cmdViewStatusBar"
        Me.cmdViewStatusBar.Name = "cmdViewStatusBar"
        Me.cmdViewStatusBar.Text = "&Status Bar"
        '
        'cmdViewStandard
        '
        Me.cmdViewStandard.Checked = Janus.Windows.UI.InheritableBoolean.True
        Me.cmdViewStandard.Key = "cmdViewStandard"
        Me.cmdViewStandard.Name = "cmdViewStandard"
        Me.cmdViewStandard.Text = "Standard"
        '
        'cmdCustomize
        '
        Me.cmdCustomize.Key = "cmdCustomize"
        Me.cmdCustomize.Name = "cmdCustomize"
        Me.cmdCustomize.Text = "Customize..."
        '
        'cmdVisualStyle
        '
        Me.cmdVisualStyle.CommandType = Janus.Windows.UI.CommandBars.CommandType.ColorPicker
        Me.cmdVisualStyle.ControlValue = System.Drawing.Color.Black
        Me.cmdVisualStyle.IsEditableControl = Janus.Windows.UI.InheritableBoolean.False
        Me.cmdVisualStyle.Key = "cmdVisualStyle"
        Me.cmdVisualStyle.Name = "cmdVisualStyle"
        Me.cmdVisualStyle.Text = "Visual Style"
        '
        'cmdViewDetailsPane
        '
        Me.cmdViewDetailsPane.Checked = Janus.Windows.UI.InheritableBoolean.True
        Me.cmdViewDetailsPane.ImageIndex = 6
        Me.cmdViewDetailsPane.Key = "cmdViewDetailsPane"
        Me.cmdViewDetailsPane.Name = "cmdViewDetailsPane"
        Me.cmdViewDetailsPane.Shortcut = System.Windows.Forms.Shortcut.AltF2
        Me.cmdViewDetailsPane.Text = "Details Pane"
        '
        'cmdViewTabsPane
        '
        Me.cmdViewTabsPane.Checked = Janus.Windows.UI.InheritableBoolean.True
        Me.cmdViewTabsPane.ImageIndex = 4
        Me.cmdViewTabsPane.Key = "cmdViewTabsPane"
        Me.cmdViewTabsPane.Name = "cmdViewTabsPane"
        Me.cmdViewTabsPane.Shortcut = System.Windows.Forms.Shortcut.AltF3
        Me.cmdViewTabsPane.Text = "Tabs Pane"
        '
        'cmdTools
        '
        Me.cmdTools.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdImportWizard1, Me.Separator4, Me.cmdImportItems1, Me.cmdManageItems1, Me.cmdImportLeads1, Me.Separator9, Me.cmdDictionaries1, Me.cmdPreferences1, Me.Separator1, Me.cmdForceUpload1, Me.cmdOutlookSync1, Me.Separator11, Me.cmdConfigureEMail1, Me.cmdOpenSpellcheckDictionaries1, Me.Separator12, Me.cmdConfigureClient1, Me.SeparatorAdvancedTools, Me.cmdImportPackage1, Me.cmdFillObjectByCombo1, Me.Separator16, Me.cmdQBIntegration1})
        Me.cmdTools.Key = "cmdTools"
        Me.cmdTools.Name = "cmdTools"
        Me.cmdTools.Text = "Tools"
        '
        'cmdImportWizard1
        '
        Me.cmdImportWizard1.Key = "cmdImportWizard"
        Me.cmdImportWizard1.Name = "cmdImportWizard1"
        '
        'Separator4
        '
        Me.Separator4.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator4.Key = "Separator"
        Me.Separator4.Name = "Separator4"
        '
        'cmdImportItems1
        '
        Me.cmdImportItems1.Key = "cmdImportItems"
        Me.cmdImportItems1.Name = "cmdImportItems1"
        '
        'cmdManageItems1
        '
        Me.cmdManageItems1.Key = "cmdManageItems"
        Me.cmdManageItems1.Name = "cmdManageItems1"
        '
        'cmdImportLeads1
        '
        Me.cmdImportLeads1.Key = "cmdImportLeads"
        Me.cmdImportLeads1.Name = "cmdImportLeads1"
        '
        'Separator9
        '
        Me.Separator9.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator9.Key = "Separator"
        Me.Separator9.Name = "Separator9"
        '
        'cmdDictionaries1
        '
        Me.cmdDictionaries1.Key = "cmdDictionaries"
        Me.cmdDictionaries1.Name = "cmdDictionaries1"
        '
        'cmdPreferences1
        '
        Me.cmdPreferences1.Key = "cmdPreferences"
        Me.cmdPreferences1.Name = "cmdPreferences1"
        Me.cmdPreferences1.Text = "Preferences..."
        '
        'Separator1
        '
        Me.Separator1.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator1.Key = "Separator"
        Me.Separator1.Name = "Separator1"
        '
        'cmdForceUpload1
        '
        Me.cmdForceUpload1.Key = "cmdForceUpload"
        Me.cmdForceUpload1.Name = "cmdForceUpload1"
        '
        'cmdOutlookSync1
        '
        Me.cmdOutlookSync1.Key = "cmdOutlookSync"
        Me.cmdOutlookSync1.Name = "cmdOutlookSync1"
        '
        'Separator11
        '
        Me.Separator11.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator11.Key = "Separator"
        Me.Separator11.Name = "Separator11"
        '
        'cmdConfigureEMail1
        '
        Me.cmdConfigureEMail1.Key = "cmdConfigureEMail"
        Me.cmdConfigureEMail1.Name = "cmdConfigureEMail1"
        '
        'cmdOpenSpellcheckDictionaries1
        '
        Me.cmdOpenSpellcheckDictionaries1.Key = "cmdOpenSpellcheckDictionaries"
        Me.cmdOpenSpellcheckDictionaries1.Name = "cmdOpenSpellcheckDictionaries1"
        '
        'Separator12
        '
        Me.Separator12.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator12.Key = "Separator"
        Me.Separator12.Name = "Separator12"
        '
        'cmdConfigureClient1
        '
        Me.cmdConfigureClient1.Key = "cmdConfigureClient"
        Me.cmdConfigureClient1.Name = "cmdConfigureClient1"
        '
        'SeparatorAdvancedTools
        '
        Me.SeparatorAdvancedTools.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.SeparatorAdvancedTools.Key = "Separator"
        Me.SeparatorAdvancedTools.Name = "SeparatorAdvancedTools"
        Me.SeparatorAdvancedTools.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'cmdImportPackage1
        '
        Me.cmdImportPackage1.Key = "cmdImportPackage"
        Me.cmdImportPackage1.Name = "cmdImportPackage1"
        Me.cmdImportPackage1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'cmdFillObjectByCombo1
        '
        Me.cmdFillObjectByCombo1.Key = "cmdFillObjectByCombo"
        Me.cmdFillObjectByCombo1.Name = "cmdFillObjectByCombo1"
        Me.cmdFillObjectByCombo1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'Separator16
        '
        Me.Separator16.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator16.Key = "Separator"
        Me.Separator16.Name = "Separator16"
        '
        'cmdQBIntegration1
        '
        Me.cmdQBIntegration1.Key = "cmdQBIntegration"
        Me.cmdQBIntegration1.Name = "cmdQBIntegration1"
        '
        'cmdDictionaries
        '
        Me.cmdDictionaries.ImageIndex = 38
        Me.cmdDictionaries.Key = "cmdDictionaries"
        Me.cmdDictionaries.Name = "cmdDictionaries"
        Me.cmdDictionaries.Text = "Customize..."
        '
        'cmdSave
        '
        Me.cmdSave.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdSave.Enabled = Janus.Windows.UI.InheritableBoolean.False
        Me.cmdSave.ImageIndex = 37
        Me.cmdSave.Key = "cmdSave"
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Text = "Save"
        Me.cmdSave.ToolTipText = "Save"
        '
        'cmdRefresh
        '
        Me.cmdRefresh.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdRefresh.ImageIndex = 39
        Me.cmdRefresh.Key = "cmdRefresh"
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Text = "Refresh"
        '
        'cmdImportWizard
        '
        Me.cmdImportWizard.ImageIndex = 40
        Me.cmdImportWizard.Key = "cmdImportWizard"
        Me.cmdImportWizard.Name = "cmdImportWizard"
        Me.cmdImportWizard.Text = "Import Wizard"
        '
        'cmdDatabase
        '
        Me.cmdDatabase.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdSync1, Me.cmdUploadAttachments1, Me.cmdRefreshReports1, Me.cmdSyncOptions1, Me.cmdServerDatabase1, Me.cmdSearchAuditLog1, Me.Separator6, Me.cmdNewLocalDatabase1, Me.cmdOpenLocalDatabase1, Me.Separator5, Me.cmdCloseDatabase1})
        Me.cmdDatabase.Key = "cmdDatabase"
        Me.cmdDatabase.Name = "cmdDatabase"
        Me.cmdDatabase.Text = "&Database"
        '
        'cmdSync1
        '
        Me.cmdSync1.Key = "cmdSync"
        Me.cmdSync1.Name = "cmdSync1"
        '
        'cmdUploadAttachments1
        '
        Me.cmdUploadAttachments1.Key = "cmdUploadAttachments"
        Me.cmdUploadAttachments1.Name = "cmdUploadAttachments1"
        '
        'cmdRefreshReports1
        '
        Me.cmdRefreshReports1.Key = "cmdRefreshReports"
        Me.cmdRefreshReports1.Name = "cmdRefreshReports1"
        '
        'cmdSyncOptions1
        '
        Me.cmdSyncOptions1.Key = "cmdSyncOptions"
        Me.cmdSyncOptions1.Name = "cmdSyncOptions1"
        '
        'cmdServerDatabase1
        '
        Me.cmdServerDatabase1.Key = "cmdServerDatabase"
        Me.cmdServerDatabase1.Name = "cmdServerDatabase1"
        '
        'cmdSearchAuditLog1
        '
        Me.cmdSearchAuditLog1.Key = "cmdSearchAuditLog"
        Me.cmdSearchAuditLog1.Name = "cmdSearchAuditLog1"
        '
        'Separator6
        '
        Me.Separator6.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator6.Key = "Separator"
        Me.Separator6.Name = "Separator6"
        '
        'cmdNewLocalDatabase1
        '
        Me.cmdNewLocalDatabase1.Key = "cmdNewLocalDatabase"
        Me.cmdNewLocalDatabase1.Name = "cmdNewLocalDatabase1"
        '
        'cmdOpenLocalDatabase1
        '
        Me.cmdOpenLocalDatabase1.Key = "cmdOpenLocalDatabase"
        Me.cmdOpenLocalDatabase1.Name = "cmdOpenLocalDatabase1"
        '
        'Separator5
        '
        Me.Separator5.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator5.Key = "Separator"
        Me.Separator5.Name = "Separator5"
        '
        'cmdCloseDatabase1
        '
        Me.cmdCloseDatabase1.Key = "cmdCloseDatabase"
        Me.cmdCloseDatabase1.Name = "cmdCloseDatabase1"
        '
        'cmdNewLocalDatabase
        '
        Me.cmdNewLocalDatabase.ImageIndex = 43
        Me.cmdNewLocalDatabase.Key = "cmdNewLocalDatabase"
        Me.cmdNewLocalDatabase.Name = "cmdNewLocalDatabase"
        Me.cmdNewLocalDatabase.Text = "New Database"
        '
        'cmdOpenLocalDatabase
        '
        Me.cmdOpenLocalDatabase.ImageIndex = 41
        Me.cmdOpenLocalDatabase.Key = "cmdOpenLocalDatabase"
        Me.cmdOpenLocalDatabase.Name = "cmdOpenLocalDatabase"
        Me.cmdOpenLocalDatabase.Text = "Open Database"
        '
        'cmdCloseDatabase
        '
        Me.cmdCloseDatabase.ImageIndex = 42
        Me.cmdCloseDatabase.Key = "cmdCloseDatabase"
        Me.cmdCloseDatabase.Name = "cmdCloseDatabase"
        Me.cmdCloseDatabase.Text = "Close Current Database"
        '
        'cmdDbFile
        '
        Me.cmdDbFile.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdDownloadUpdates2, Me.Separator7, Me.cmdExit2})
        Me.cmdDbFile.Key = "cmdDbFile"
        Me.cmdDbFile.Name = "cmdDbFile"
        Me.cmdDbFile.Text = "&File"
        Me.cmdDbFile.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'cmdDownloadUpdates2
        '
        Me.cmdDownloadUpdates2.Key = "cmdDownloadUpdates"
        Me.cmdDownloadUpdates2.Name = "cmdDownloadUpdates2"
        '
        'Separator7
        '
        Me.Separator7.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator7.Key = "Separator"
        Me.Separator7.Name = "Separator7"
        '
        'cmdExit2
        '
        Me.cmdExit2.Key = "cmdExit"
        Me.cmdExit2.Name = "cmdExit2"
        '
        'cmdSync
        '
        Me.cmdSync.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdSync.ImageIndex = 44
        Me.cmdSync.Key = "cmdSync"
        Me.cmdSync.Name = "cmdSync"
        Me.cmdSync.Text = "Synchronize"
        Me.cmdSync.ToolTipText = "Synchronize Data"
        '
        'cmdSyncOptions
        '
        Me.cmdSyncOptions.ImageIndex = 38
        Me.cmdSyncOptions.Key = "cmdSyncOptions"
        Me.cmdSyncOptions.Name = "cmdSyncOptions"
        Me.cmdSyncOptions.Text = "Synchronization Options "
        '
        'cmdReports
        '
        Me.cmdReports.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdAccountReport1, Me.cmdContactReport1, Me.cmdActivityReport1, Me.cmdSalesReport1, Me.cmdPipelineReport1, Me.Separator14, Me.cmdAdvancedReport1, Me.Separator13, Me.cmdAuditChanges1})
        Me.cmdReports.Key = "cmdReports"
        Me.cmdReports.Name = "cmdReports"
        Me.cmdReports.Text = "&Reports"
        '
        'cmdAccountReport1
        '
        Me.cmdAccountReport1.Key = "cmdAccountReport"
        Me.cmdAccountReport1.Name = "cmdAccountReport1"
        '
        'cmdContactReport1
        '
        Me.cmdContactReport1.Key = "cmdContactReport"
        Me.cmdContactReport1.Name = "cmdContactReport1"
        '
        'cmdActivityReport1
        '
        Me.cmdActivityReport1.Key = "cmdActivityReport"
        Me.cmdActivityReport1.Name = "cmdActivityReport1"
        '
        'cmdSalesReport1
        '
        Me.cmdSalesReport1.Key = "cmdSalesReport"
        Me.cmdSalesReport1.Name = "cmdSalesReport1"
        '
        'cmdPipelineReport1
        '
        Me.cmdPipelineReport1.Key = "cmdPipelineReport"
        Me.cmdPipelineReport1.Name = "cmdPipelineReport1"
        '
        'Separator14
        '
        Me.Separator14.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator14.Key = "Separator"
        Me.Separator14.Name = "Separator14"
        '
        'cmdAdvancedReport1
        '
        Me.cmdAdvancedReport1.Key = "cmdAdvancedReport"
        Me.cmdAdvancedReport1.Name = "cmdAdvancedReport1"
        '
        'Separator13
        '
        Me.Separator13.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator13.Key = "Separator"
        Me.Separator13.Name = "Separator13"
        '
        'cmdAuditChanges1
        '
        Me.cmdAuditChanges1.Key = "cmdAuditChanges"
        Me.cmdAuditChanges1.Name = "cmdAuditChanges1"
        '
        'cmdAccountReport
        '
        Me.cmdAccountReport.ImageIndex = 35
        Me.cmdAccountReport.Key = "cmdAccountReport"
        Me.cmdAccountReport.Name = "cmdAccountReport"
        Me.cmdAccountReport.Text = "Account List"
        '
        'cmdContactReport
        '
        Me.cmdContactReport.ImageIndex = 27
        Me.cmdContactReport.Key = "cmdContactReport"
        Me.cmdContactReport.Name = "cmdContactReport"
        Me.cmdContactReport.Text = "Contact List"
        '
        'cmdActivityReport
        '
        Me.cmdActivityReport.ImageIndex = 36
        Me.cmdActivityReport.Key = "cmdActivityReport"
        Me.cmdActivityReport.Name = "cmdActivityReport"
        Me.cmdActivityReport.Text = "Activity List"
        '
        'cmdPipelineReport
        '
        Me.cmdPipelineReport.ImageIndex = 33
        Me.cmdPipelineReport.Key = "cmdPipelineReport"
        Me.cmdPipelineReport.Name = "cmdPipelineReport"
        Me.cmdPipelineReport.Text = "Pipeline"
        '
        'cmdRegistration
        '
        Me.cmdRegistration.Key = "cmdRegistration"
        Me.cmdRegistration.Name = "cmdRegistration"
        Me.cmdRegistration.Text = "Registration"
        '
        'cmdManageItems
        '
        Me.cmdManageItems.ImageKey = "folders.png"
        Me.cmdManageItems.Key = "cmdManageItems"
        Me.cmdManageItems.Name = "cmdManageItems"
        Me.cmdManageItems.Text = "Manage Products && Services"
        '
        'cmdImportItems
        '
        Me.cmdImportItems.ImageKey = "folder_into.png"
        Me.cmdImportItems.Key = "cmdImportItems"
        Me.cmdImportItems.Name = "cmdImportItems"
        Me.cmdImportItems.Text = "Import Products && Services"
        '
        'cmdServerDatabase
        '
        Me.cmdServerDatabase.ImageIndex = 47
        Me.cmdServerDatabase.Key = "cmdServerDatabase"
        Me.cmdServerDatabase.Name = "cmdServerDatabase"
        Me.cmdServerDatabase.Text = "Server Database Options"
        '
        'cmdOutlookSync
        '
        Me.cmdOutlookSync.Key = "cmdOutlookSync"
        Me.cmdOutlookSync.Name = "cmdOutlookSync"
        Me.cmdOutlookSync.Text = "Synchronize with mail system..."
        '
        'cmdCheckForUpdates
        '
        Me.cmdCheckForUpdates.Key = "cmdCheckForUpdates"
        Me.cmdCheckForUpdates.Name = "cmdCheckForUpdates"
        Me.cmdCheckForUpdates.Tag = "ManualVisibility"
        Me.cmdCheckForUpdates.Text = "Check for Updates"
        '
        'cmdShowFiles
        '
        Me.cmdShowFiles.Key = "cmdShowFiles"
        Me.cmdShowFiles.Name = "cmdShowFiles"
        Me.cmdShowFiles.Text = "Wellabex Files"
        '
        'cmdOnlineHelpTE
        '
        Me.cmdOnlineHelpTE.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdOpenQuickStartImplementationGuide1, Me.cmdOpenOwnersManual1, Me.cmdOpenManualUserTraining1})
        Me.cmdOnlineHelpTE.Key = "cmdOnlineHelp"
        Me.cmdOnlineHelpTE.Name = "cmdOnlineHelpTE"
        Me.cmdOnlineHelpTE.Text = "Online Help"
        '
        'cmdOpenQuickStartImplementationGuide1
        '
        Me.cmdOpenQuickStartImplementationGuide1.Key = "cmdOpenQuickStartImplementationGuide"
        Me.cmdOpenQuickStartImplementationGuide1.Name = "cmdOpenQuickStartImplementationGuide1"
        '
        'cmdOpenOwnersManual1
        '
        Me.cmdOpenOwnersManual1.Key = "cmdOpenOwnersManual"
        Me.cmdOpenOwnersManual1.Name = "cmdOpenOwnersManual1"
        '
        'cmdOpenManualUserTraining1
        '
        Me.cmdOpenManualUserTraining1.Key = "cmdOpenManualUserTraining"
        Me.cmdOpenManualUserTraining1.Name = "cmdOpenManualUserTraining1"
        '
        'cmdOpenOwnersManual
        '
        Me.cmdOpenOwnersManual.Key = "cmdOpenOwnersManual"
        Me.cmdOpenOwnersManual.Name = "cmdOpenOwnersManual"
        Me.cmdOpenOwnersManual.Text = "Owner's Manual"
        '
        'cmdOpenQuickStartImplementationGuide
        '
        Me.cmdOpenQuickStartImplementationGuide.Key = "cmdOpenQuickStartImplementationGuide"
        Me.cmdOpenQuickStartImplementationGuide.Name = "cmdOpenQuickStartImplementationGuide"
        Me.cmdOpenQuickStartImplementationGuide.Text = "Quick Start Implementation Guide"
        '
        'cmdOpenManualUserTraining
        '
        Me.cmdOpenManualUserTraining.Key = "cmdOpenManualUserTraining"
        Me.cmdOpenManualUserTraining.Name = "cmdOpenManualUserTraining"
        Me.cmdOpenManualUserTraining.Text = "User Training"
        '
        'cmdOpenUserGuideSE
        '
        Me.cmdOpenUserGuideSE.Key = "cmdOpenUserGuideSE"
        Me.cmdOpenUserGuideSE.Name = "cmdOpenUserGuideSE"
        Me.cmdOpenUserGuideSE.Text = "User Guide"
        '
        'cmdConfigureEMail
        '
        Me.cmdConfigureEMail.Key = "cmdConfigureEMail"
        Me.cmdConfigureEMail.Name = "cmdConfigureEMail"
        Me.cmdConfigureEMail.Text = "Configure Email..."
        '
        'cmdConfigureClient
        '
        Me.cmdConfigureClient.Key = "cmdConfigureClient"
        Me.cmdConfigureClient.Name = "cmdConfigureClient"
        Me.cmdConfigureClient.Text = "Configure Application..."
        '
        'cmdImportPackage
        '
        Me.cmdImportPackage.Key = "cmdImportPackage"
        Me.cmdImportPackage.Name = "cmdImportPackage"
        Me.cmdImportPackage.Text = "Import Package"
        '
        'cmdFillObjectByCombo
        '
        Me.cmdFillObjectByCombo.Key = "cmdFillObjectByCombo"
        Me.cmdFillObjectByCombo.Name = "cmdFillObjectByCombo"
        Me.cmdFillObjectByCombo.Text = "Territory Plans"
        '
        'cmdAuditChanges
        '
        Me.cmdAuditChanges.Key = "cmdAuditChanges"
        Me.cmdAuditChanges.Name = "cmdAuditChanges"
        Me.cmdAuditChanges.Text = "View Audit of Changes"
        '
        'cmdShowLogs
        '
        Me.cmdShowLogs.Key = "cmdShowLogs"
        Me.cmdShowLogs.Name = "cmdShowLogs"
        Me.cmdShowLogs.Text = "Show Logs"
        '
        'cmdShowDatabases
        '
        Me.cmdShowDatabases.Key = "cmdShowDatabases"
        Me.cmdShowDatabases.Name = "cmdShowDatabases"
        Me.cmdShowDatabases.Text = "Show Databases"
        '
        'cmdSupportWebsite
        '
        Me.cmdSupportWebsite.Key = "cmdSupportWebsite"
        Me.cmdSupportWebsite.Name = "cmdSupportWebsite"
        Me.cmdSupportWebsite.Text = "&Support Site"
        '
        'cmdDownloadUpdates
        '
        Me.cmdDownloadUpdates.Key = "cmdDownloadUpdates"
        Me.cmdDownloadUpdates.Name = "cmdDownloadUpdates"
        Me.cmdDownloadUpdates.Text = "Check for Updates"
        '
        'cmdPreferences
        '
        Me.cmdPreferences.Key = "cmdPreferences"
        Me.cmdPreferences.Name = "cmdPreferences"
        Me.cmdPreferences.Text = "Preferences..."
        '
        'cmdSalesReport
        '
        Me.cmdSalesReport.ImageIndex = 54
        Me.cmdSalesReport.Key = "cmdSalesReport"
        Me.cmdSalesReport.Name = "cmdSalesReport"
        Me.cmdSalesReport.Text = "Sale List"
        '
        'cmdUploadAttachments
        '
        Me.cmdUploadAttachments.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdUploadAttachments.Key = "cmdUploadAttachments"
        Me.cmdUploadAttachments.Name = "cmdUploadAttachments"
        Me.cmdUploadAttachments.Text = "Upload Attachments"
        '
        'cmdOpen
        '
        Me.cmdOpen.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdOpen.ImageIndex = 52
        Me.cmdOpen.Key = "cmdOpen"
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Text = "Open"
        '
        'cmdAdvancedReport
        '
        Me.cmdAdvancedReport.Key = "cmdAdvancedReport"
        Me.cmdAdvancedReport.Name = "cmdAdvancedReport"
        Me.cmdAdvancedReport.Text = "Advanced Report"
        '
        'cmdImportLeads
        '
        Me.cmdImportLeads.Key = "cmdImportLeads"
        Me.cmdImportLeads.Name = "cmdImportLeads"
        Me.cmdImportLeads.Text = "Import Leads"
        '
        'cmdQBIntegration
        '
        Me.cmdQBIntegration.Key = "cmdQBIntegration"
        Me.cmdQBIntegration.Name = "cmdQBIntegration"
        Me.cmdQBIntegration.Text = "QuickBooks Integration"
        '
        'cmdRefreshReports
        '
        Me.cmdRefreshReports.Key = "cmdRefreshReports"
        Me.cmdRefreshReports.Name = "cmdRefreshReports"
        Me.cmdRefreshReports.Text = "Refresh Reports"
        '
        'cmdReleaseNotes
        '
        Me.cmdReleaseNotes.Key = "cmdReleaseNotes"
        Me.cmdReleaseNotes.Name = "cmdReleaseNotes"
        Me.cmdReleaseNotes.Text = "Release Notes"
        '
        'cmdOpenSpellcheckDictionaries
        '
        Me.cmdOpenSpellcheckDictionaries.Key = "cmdOpenSpellcheckDictionaries"
        Me.cmdOpenSpellcheckDictionaries.Name = "cmdOpenSpellcheckDictionaries"
        Me.cmdOpenSpellcheckDictionaries.Text = "Spellcheck dictionaries..."
        '
        'cmdSearchAuditLog
        '
        Me.cmdSearchAuditLog.Key = "cmdSearchAuditLog"
        Me.cmdSearchAuditLog.Name = "cmdSearchAuditLog"
        Me.cmdSearchAuditLog.Text = "Search Audit Log"
        '
        'cmdForceUpload
        '
        Me.cmdForceUpload.Key = "cmdForceUpload"
        Me.cmdForceUpload.Name = "cmdForceUpload"
        Me.cmdForceUpload.Text = "Force Upload selected record(s)"
        Me.cmdForceUpload.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'LeftRebar1
        '
        Me.LeftRebar1.CommandManager = Me.commandManager
        Me.LeftRebar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftRebar1.Location = New System.Drawing.Point(0, 0)
        Me.LeftRebar1.Name = "LeftRebar1"
        Me.LeftRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'RightRebar1
        '
        Me.RightRebar1.CommandManager = Me.commandManager
        Me.RightRebar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.RightRebar1.Location = New System.Drawing.Point(0, 0)
        Me.RightRebar1.Name = "RightRebar1"
        Me.RightRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'TopRebar
        '
        Me.TopRebar.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.tbStandard, Me.tbMainMenu})
        Me.TopRebar.CommandManager = Me.commandManager
        Me.TopRebar.Controls.Add(Me.automaticUpdater)
        Me.TopRebar.Controls.Add(Me.tbMainMenu)
        Me.TopRebar.Controls.Add(Me.tbStandard)
        Me.TopRebar.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar.Name = "TopRebar"
        Me.TopRebar.Size = New System.Drawing.Size(1142, 54)
        '
        'automaticUpdater
        '
        Me.automaticUpdater.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.automaticUpdater.ContainerForm = Me
        Me.automaticUpdater.DaysBetweenChecks = 1000
        Me.automaticUpdater.GUID = "8529c503-a598-4013-8170-199ce6befeb9"
        Me.automaticUpdater.Location = New System.Drawing.Point(1122, 12)
        Me.automaticUpdater.Name = "automaticUpdater"
        Me.automaticUpdater.Size = New System.Drawing.Size(16, 16)
        Me.automaticUpdater.TabIndex = 11
        Me.automaticUpdater.UpdateType = wyDay.Controls.UpdateType.DoNothing
        Me.automaticUpdater.Visible = False
        Me.automaticUpdater.wyUpdateCommandline = Nothing
        Me.automaticUpdater.wyUpdateLocation = "..\wyUpdate.exe"
        '
        'uisbMainForm
        '
        Me.uisbMainForm.ImageList = Me.imgStatusBar
        Me.uisbMainForm.Location = New System.Drawing.Point(0, 710)
        Me.uisbMainForm.Name = "uisbMainForm"
        UIStatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        UIStatusBarPanel1.BorderColor = System.Drawing.Color.Empty
        UIStatusBarPanel1.Key = "Status"
        UIStatusBarPanel1.MinWidth = 200
        UIStatusBarPanel1.ProgressBarValue = 0
        UIStatusBarPanel1.Width = 816
        UIStatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        UIStatusBarPanel2.BorderColor = System.Drawing.Color.Empty
        UIStatusBarPanel2.ImageIndex = 0
        UIStatusBarPanel2.Key = "Database"
        UIStatusBarPanel2.MinWidth = 50
        UIStatusBarPanel2.ProgressBarValue = 0
        UIStatusBarPanel2.Text = "Database:"
        UIStatusBarPanel2.ToolTipText = "Database:"
        UIStatusBarPanel2.Width = 81
        UIStatusBarPanel3.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        UIStatusBarPanel3.BorderColor = System.Drawing.Color.Empty
        UIStatusBarPanel3.ImageIndex = 2
        UIStatusBarPanel3.Key = "User"
        UIStatusBarPanel3.MinWidth = 50
        UIStatusBarPanel3.ProgressBarValue = 0
        UIStatusBarPanel3.Text = "User: "
        UIStatusBarPanel3.ToolTipText = "User:"
        UIStatusBarPanel3.Width = 60
        UIStatusBarPanel4.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        UIStatusBarPanel4.BorderColor = System.Drawing.Color.Empty
        UIStatusBarPanel4.ImageIndex = 1
        UIStatusBarPanel4.Key = "SyncStatus"
        UIStatusBarPanel4.ProgressBarValue = 0
        UIStatusBarPanel4.Text = "Sync status:"
        UIStatusBarPanel4.Width = 91
        UIStatusBarPanel5.BorderColor = System.Drawing.Color.Empty
        UIStatusBarPanel5.Key = "AsyncUploadStatus"
        UIStatusBarPanel5.PanelType = Janus.Windows.UI.StatusBar.StatusBarPanelType.ProgressBar
        UIStatusBarPanel5.ProgressBarValue = 30
        UIStatusBarPanel5.Text = "Async upload"
        UIStatusBarPanel5.Visible = False
        UIStatusBarPanel6.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        UIStatusBarPanel6.BorderColor = System.Drawing.Color.Empty
        UIStatusBarPanel6.ImageIndex = 3
        UIStatusBarPanel6.Key = "Today"
        UIStatusBarPanel6.ProgressBarValue = 0
        UIStatusBarPanel6.Text = "Today:"
        UIStatusBarPanel6.ToolTipText = "Today:"
        UIStatusBarPanel6.Width = 65
        Me.uisbMainForm.Panels.AddRange(New Janus.Windows.UI.StatusBar.UIStatusBarPanel() {UIStatusBarPanel1, UIStatusBarPanel2, UIStatusBarPanel3, UIStatusBarPanel4, UIStatusBarPanel5, UIStatusBarPanel6})
        Me.uisbMainForm.Size = New System.Drawing.Size(1142, 23)
        Me.uisbMainForm.TabIndex = 6
        '
        'imgStatusBar
        '
        Me.imgStatusBar.ImageStream = CType(resources.GetObject("imgStatusBar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgStatusBar.TransparentColor = System.Drawing.Color.Transparent
        Me.imgStatusBar.Images.SetKeyName(0, "data16.ico")
        Me.imgStatusBar.Images.SetKeyName(1, "earth16.ico")
        Me.imgStatusBar.Images.SetKeyName(2, "user16.ico")
        Me.imgStatusBar.Images.SetKeyName(3, "calendar16.ico")
        Me.imgStatusBar.Images.SetKeyName(4, "blocked_16.png")
        '
        'saveResultsWorker
        '
        Me.saveResultsWorker.WorkerReportsProgress = True
        Me.saveResultsWorker.WorkerSupportsCancellation = True
        '
        'saveItemsResultsWorker
        '
        Me.saveItemsResultsWorker.WorkerReportsProgress = True
        Me.saveItemsResultsWorker.WorkerSupportsCancellation = True
        '
        'cmdFile2
        '
        Me.cmdFile2.Key = "cmdFile"
        Me.cmdFile2.Name = "cmdFile2"
        '
        'cmdFile3
        '
        Me.cmdFile3.Key = "cmdFile"
        Me.cmdFile3.Name = "cmdFile3"
        '
        'cmdFile4
        '
        Me.cmdFile4.Key = "cmdFile"
        Me.cmdFile4.Name = "cmdFile4"
        '
        'cmdFile5
        '
        Me.cmdFile5.Key = "cmdFile"
        Me.cmdFile5.Name = "cmdFile5"
        '
        'tmrResetStatusBarInfo
        '
        Me.tmrResetStatusBarInfo.Interval = 300
        '
        'openPackageDialog
        '
        Me.openPackageDialog.Filter = "SQL Packages|*.sql|All files|*.*"
        Me.openPackageDialog.Title = "Select SQL package to import"
        '
        'tmrEachMinute
        '
        Me.tmrEachMinute.Enabled = True
        Me.tmrEachMinute.Interval = 60000
        '
        'saveLeadsResultsWorker
        '
        Me.saveLeadsResultsWorker.WorkerReportsProgress = True
        Me.saveLeadsResultsWorker.WorkerSupportsCancellation = True
        '
        'alertControl
        '
        Me.alertControl.AllowHotTrack = False
        Me.alertControl.AutoFormDelay = 2000
        '
        'tmrAsyncUI
        '
        Me.tmrAsyncUI.Interval = 500
        '
        'MainForm
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(1142, 733)
        Me.Controls.Add(Me.pnlBack)
        Me.Controls.Add(Me.uisbMainForm)
        Me.Controls.Add(Me.TopRebar)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.panelManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBack.ResumeLayout(False)
        CType(Me.uipContentGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipContentGroup.ResumeLayout(False)
        CType(Me.uipContentViewGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipContentViewGroup.ResumeLayout(False)
        CType(Me.uipContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipContent.ResumeLayout(False)
        CType(Me.uipContentTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipContentTabs.ResumeLayout(False)
        Me.uipContentTabsContainer.ResumeLayout(False)
        CType(Me.uipContentDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipContentDetails.ResumeLayout(False)
        CType(Me.uipNavigator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipNavigator.ResumeLayout(False)
        CType(Me.uipAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipAccounts.ResumeLayout(False)
        CType(Me.uipAccountLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipAccountLookup.ResumeLayout(False)
        CType(Me.uipAccountFolderView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipAccountFolderView.ResumeLayout(False)
        Me.uipAccountFolderViewContainer.ResumeLayout(False)
        CType(Me.uipContacts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipContacts.ResumeLayout(False)
        CType(Me.uipContactsTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipContactsTree.ResumeLayout(False)
        CType(Me.uipContactFolderView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipContactFolderView.ResumeLayout(False)
        Me.uipContactFolderViewContainer.ResumeLayout(False)
        CType(Me.uipOpportunities, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipOpportunities.ResumeLayout(False)
        CType(Me.uipOpportunitiesLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipOpportunitiesLookup.ResumeLayout(False)
        CType(Me.uipOpportunitiesFolderView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipOpportunitiesFolderView.ResumeLayout(False)
        CType(Me.uiOpportinitiesForecast, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiOpportinitiesForecast.ResumeLayout(False)
        Me.uiOpportinitiesForecastContainer.ResumeLayout(False)
        CType(Me.gridForecast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uipQuotations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipQuotations.ResumeLayout(False)
        CType(Me.uipQuotationsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipQuotationsLookup.ResumeLayout(False)
        CType(Me.uipQuotationsFolderView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipQuotationsFolderView.ResumeLayout(False)
        CType(Me.uipSales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipSales.ResumeLayout(False)
        CType(Me.uipSalesLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipSalesLookup.ResumeLayout(False)
        CType(Me.uipActivities, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipActivities.ResumeLayout(False)
        CType(Me.uipActivitiesLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipActivitiesLookup.ResumeLayout(False)
        CType(Me.uipActivitiesTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipActivitiesTree.ResumeLayout(False)
        Me.uipActivitiesTreeContainer.ResumeLayout(False)
        CType(Me.treeActivities, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uipActivitiesFolderView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipActivitiesFolderView.ResumeLayout(False)
        Me.uipActivitiesFolderViewContainer.ResumeLayout(False)
        CType(Me.uipMeetings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipMeetings.ResumeLayout(False)
        CType(Me.uipCalendarDateSelector, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipCalendarDateSelector.ResumeLayout(False)
        Me.uipCalendarDateSelectorContainer.ResumeLayout(False)
        CType(Me.dateSelector, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uipVisibleCalendars, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipVisibleCalendars.ResumeLayout(False)
        Me.uipVisibleCalendarsContainer.ResumeLayout(False)
        CType(Me.ScheduleOwnersList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uipDashboards, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipDashboards.ResumeLayout(False)
        CType(Me.uipDashboardsSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipDashboardsSelect.ResumeLayout(False)
        CType(Me.uipLeads, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipLeads.ResumeLayout(False)
        CType(Me.uipLeadsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipLeadsLookup.ResumeLayout(False)
        CType(Me.uipCases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipCases.ResumeLayout(False)
        CType(Me.uipCasesLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipCasesLookup.ResumeLayout(False)
        CType(Me.uipCampaigns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipCampaigns.ResumeLayout(False)
        CType(Me.uipCampaignsLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipCampaignsLookup.ResumeLayout(False)
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbStandard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMainMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar.ResumeLayout(False)
        CType(Me.automaticUpdater, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
