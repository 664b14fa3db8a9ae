' Declares the state held by the application's main window. This includes designer-created command
' bar commands, background workers, timers and an updater control. It also includes image list
' index constants for each record area and private fields for the current folder, loading state,
' lookup views, a plugin, a modal wait form and background synchronization. The class is a Windows
' Form that also implements IContentControl and INotificationService. Until code assigns them,
' Boolean fields are False, Integer fields are zero, Date fields are Date.MinValue and object
' fields are Nothing.
Imports System.Drawing
Imports System.Threading
Imports WellaBex.DataAccess
Imports WellaBex.BusinessLayer
Imports wyDay.Controls.AutomaticUpdater
Imports WellaBex.WinControls.Events
Imports WellaBex.Windows.Desktop.ObjectFactories
Imports WellaBex.WinControls.Extensions.Extensions
Imports WellaBex.WinControls.JanusControls
Imports WellaBex.WinControls.JanusControls.ControlFactories
Imports WellaBex.WinControls.VisualStyles
Imports Janus.Windows.CalendarCombo
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.BusinessLayer.Managers
Imports Janus.Windows.UI.Dock
Imports WellaBex.NotifyWindow
Imports WellaBex.NotifyWindow.Forms.ToastPopup.Enum
Imports System.Windows.Forms
Imports System.Deployment.Application
Imports WellaBex.Plugins
Imports System.IO.Path
Imports System.Collections.Generic
Imports WellaBex.Application.Plugins
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.CommonData.CoreObjects
Imports DevExpress.Utils
Imports Janus.Windows.Common
Imports DevExpress.Utils.Controls
Imports Janus.Windows.GridEX
Imports Janus.Windows.ExplorerBar
Imports WellaBex.CommonData.Objects
Imports System.Net.Mail
Imports WellaBex.BusinessLayer.BusinessObjects.AuditTrain
Imports WellaBex.Application.SalesStageModel
Imports WellaBex.Windows.Facades.Quotations
Imports Janus.Windows.UI.CommandBars
Imports System.ServiceModel
Imports WellaBex.WinControls.Services
Imports WellaBex.Windows.Integration.SalesForce
Imports System.ComponentModel
Imports Janus.Windows.UI.Tab
Imports WellaBex.Windows.Facades
Imports WellaBex.Integration.SalesForce
Imports WellaBex.Windows.Facades.Leads
Imports WellaBex.Application.Sales
Imports WellaBex.Application.Sales.Leads
Imports WellaBex.WinControls.JanusControls.LoginControlFactories
Imports System.Data.Linq.DataContext
Imports DevExpress.LookAndFeel
Imports WellaBex.LocalDb
Imports Csla
Imports WellaBex.Services
Imports WellaBex.DataAccess.ProcessLogging

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Implements IContentControl
    Implements INotificationService

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These fields are Friend WithEvents, so a handler on this form that names one in a Handles
    ''' clause follows whatever instance the field holds, and assigning a new object moves those
    ''' handlers to it. A BackgroundWorker raises DoWork on a thread-pool thread, so work done there
    ''' must not touch controls directly.
    ''' </summary>
    Friend WithEvents saveLeadsResultsWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents cmdImportLeads1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdImportLeads As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator16 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdQBIntegration1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdQBIntegration As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdRefreshReports1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdRefreshReports As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdReleaseNotes1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdReleaseNotes As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdOpenSpellcheckDictionaries1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdOpenSpellcheckDictionaries As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents automaticUpdater As wyDay.Controls.AutomaticUpdater
    Friend WithEvents ActivityDateFilter As WellaBex.Application.DateFilter
    Friend WithEvents cmdSearchAuditLog1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdSearchAuditLog As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, unlike the System.Threading.Timer held
    ''' in _autoSyncTimer.
    ''' </summary>
    Friend WithEvents tmrAsyncUI As System.Windows.Forms.Timer
    Friend WithEvents Separator1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdForceUpload1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdForceUpload As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents chkToggleShow As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' As with saveLeadsResultsWorker, DoWork runs off the UI thread. ProgressChanged and
    ''' RunWorkerCompleted come back on the UI thread when RunWorkerAsync is called from it.
    ''' </summary>
    Friend WithEvents bgCheckAsyncUpload As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Small icon positions in an image list, and the values are not unique. For example,
    ''' TaskImageIndex and ActivitiesImageIndex are both 36, so those areas show the same icon.
    ''' Because these are constants, changing one changes the picture wherever it is used.
    ''' </summary>
    Public Const AccountsImageIndex As Integer = 35
    Public Const ContactsImageIndex As Integer = 27
    Public Const OpportunitiesImageIndex As Integer = 33
    Public Const QuotationsImageIndex As Integer = 51
    Public Const ActivitiesImageIndex As Integer = 36
    Public Const MeetingsImageIndex As Integer = 31
    Public Const SalesImageIndex As Integer = 54
    Public Const LeadsImageIndex As Integer = 56
    Public Const CasesImageIndex As Integer = 57
    Public Const CampaignsImageIndex As Integer = 58
    Public Const DashboardsImageIndex As Integer = 55
    Public Const ContactsItemImageIndex As Integer = 10

    ''' <summary>
    ''' Large icon positions. Sales, Leads, Cases and Campaigns all use 7 and so share one large
    ''' icon.
    ''' </summary>
    Public Const AccountsLargeImageIndex As Integer = 4
    Public Const ContactsLargeImageIndex As Integer = 0
    Public Const OpportunitiesLargeImageIndex As Integer = 2
    Public Const QuoatationsLargeImageIndex As Integer = 6
    Public Const ActivitiesLargeImageIndex As Integer = 5
    Public Const MeetingsLargeImageIndex As Integer = 1
    Public Const SalesLargeImageIndex As Integer = 7
    Public Const LeadsLargeImageIndex As Integer = 7
    Public Const CasesLargeImageIndex As Integer = 7
    Public Const CampaignsLargeImageIndex As Integer = 7
    Public Const DashboardsLargeImageIndex As Integer = 8


    ''' <summary>
    ''' Index for Task icon
    ''' </summary>
    ''' <remarks></remarks>
    Public Const TaskImageIndex As Integer = 36

    ''' <summary>
    ''' Index for Acition Plan icon
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ActionPlanImageIndex As Integer = 32

    ''' <summary>
    ''' These public folder fields can be read or replaced by code outside the form, and they are
    ''' Nothing until assigned.
    ''' </summary>
    Public Accountsfolder As ApplicationFolder
    Public Contactsfolder As ApplicationFolder
    Public Leadsfolder As ApplicationFolder
    ''' <summary>
    ''' Holds a Janus CommandEventArgs instance, which is Nothing until something stores one.
    ''' </summary>
    Private dynamicArg As Janus.Windows.UI.CommandBars.CommandEventArgs
    Private mCurrentFolder As ApplicationFolder
    Private lastFolderLoaded As ApplicationFolder
    Private _isLoading As LoadingHelper
    Private _CurrentFolderChangeNoLoad As Boolean
    ''' <summary>
    ''' Starts at Date.MinValue, so until it is first set, any elapsed-time check against the
    ''' current time sees it as far in the past.
    ''' </summary>
    Private lastInfoWritten As Date

    ''' <summary>
    ''' User control for activities visible
    ''' </summary>
    ''' <remarks></remarks>
    Private _activitiesUserControlVisible As Boolean

    ''' <summary>
    ''' Is Loading folder
    ''' </summary>
    ''' <remarks></remarks>
    Private isLoadingFolder As Boolean

    ''' <summary>
    ''' Both flags start False, so any code testing them sees the not-yet-initialized state until it
    ''' is explicitly set True.
    ''' </summary>
    Private _isFirstLoad As Boolean


    Private firstMonthInit As Boolean

    Private inStyleInitialization As Boolean

    ' Advanced Lookups Implementation
    Private accountLookup As AccountLookupView
    ''' <summary>
    ''' Activity, opportunity, quotation, case and campaign lookups share the TextLookupView type,
    ''' while accounts, contacts, sales, leads and dashboards each use their own view type. Each
    ''' field is Nothing until its view is created.
    ''' </summary>
    Private contactLookup As ContactLookupView
    Private activityLookup As TextLookupView
    Private opportunityLookup As TextLookupView
    Private quotationLookup As TextLookupView
    Private saleLookup As SalesLookupView
    Private leadLookup As LeadLookupView
    Private caseLookup As TextLookupView
    Private campaignLookup As TextLookupView
    Private dashLookup As DashLookupView


    ''' <summary>
    ''' QuickBooks Plugin
    ''' </summary>
    ''' <remarks></remarks>
    Private qbPlugin As WellaBex.Plugins.IWellaBexPlugin

    ''' <summary>
    ''' WaitStatusForm Modal form for long operations
    ''' </summary>
    ''' <remarks></remarks>
    Private currentWaitDialog As WaitStatusForm

    ''' <summary>
    ''' Starts False, as does isMainMenuConnectedDb below.
    ''' </summary>
    Private isInViewDb As Boolean
    Friend WithEvents loginLocalDbForm As ServerDatabaseForm
    ''' <summary>
    ''' Declared Shared, so a single list is held for all MainForm instances rather than one per
    ''' window. A BindingList raises ListChanged on each add or removal, which controls bound to it
    ''' use to refresh.
    ''' </summary>
    Private Shared delayedTasks As System.ComponentModel.BindingList(Of WellaBex.WinControls.ProcessData)
    ''' <summary>
    ''' A System.Threading.Timer runs its callback on a thread-pool thread, so any control update
    ''' from it must be marshalled to the UI thread, for example through the context kept in winCtx.
    ''' </summary>
    Private _autoSyncTimer As System.Threading.Timer
    Private closeStarted As Boolean
    Private _welcomeControl As WelcomeControl
    Private isMainMenuConnectedDb As Boolean
    ''' <summary>
    ''' Because this is a compile-time constant set to True, any branch that tests it always takes
    ''' the True path.
    ''' </summary>
    Private Const ALLOW_WELCOME_CONTROL As Boolean = True
    Private winCtx As System.Threading.SynchronizationContext
    ''' <summary>
    ''' Integer counter that starts at zero.
    ''' </summary>
    Private tmrEachMinuteCount As Integer

#Region " Application Events "

#End Region

    ''' <summary>
    ''' Starts False until assigned.
    ''' </summary>
    Private ensureSyncWarningDisplayed As Boolean

End Class
