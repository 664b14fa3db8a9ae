<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScheduleDevXView
    Inherits ContentViewControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents ScheduleImageList As System.Windows.Forms.ImageList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScheduleDevXView))
        Dim DailyPrintStyle1 As DevExpress.XtraScheduler.Printing.DailyPrintStyle = New DevExpress.XtraScheduler.Printing.DailyPrintStyle()
        Dim TimeRuler1 As DevExpress.XtraScheduler.TimeRuler = New DevExpress.XtraScheduler.TimeRuler()
        Dim WeeklyPrintStyle1 As DevExpress.XtraScheduler.Printing.WeeklyPrintStyle = New DevExpress.XtraScheduler.Printing.WeeklyPrintStyle()
        Dim MonthlyPrintStyle1 As DevExpress.XtraScheduler.Printing.MonthlyPrintStyle = New DevExpress.XtraScheduler.Printing.MonthlyPrintStyle()
        Dim TriFoldPrintStyle1 As DevExpress.XtraScheduler.Printing.TriFoldPrintStyle = New DevExpress.XtraScheduler.Printing.TriFoldPrintStyle()
        Dim CalendarDetailsPrintStyle1 As DevExpress.XtraScheduler.Printing.CalendarDetailsPrintStyle = New DevExpress.XtraScheduler.Printing.CalendarDetailsPrintStyle()
        Dim MemoPrintStyle1 As DevExpress.XtraScheduler.Printing.MemoPrintStyle = New DevExpress.XtraScheduler.Printing.MemoPrintStyle()
        Dim TimeRuler2 As DevExpress.XtraScheduler.TimeRuler = New DevExpress.XtraScheduler.TimeRuler()
        ScheduleImageList = New System.Windows.Forms.ImageList(Me.components)
        SchedulerStorage1 = New DevExpress.XtraScheduler.SchedulerStorage(Me.components)
        Schedule = New ScheduleControlCustomized()
        PrintingSystem1 = New DevExpress.XtraPrinting.PrintingSystem(Me.components)
        PrintableComponentLink1 = New DevExpress.XtraPrinting.PrintableComponentLink(Me.components)
        tmrRefineSnooze = New System.Windows.Forms.Timer(Me.components)
        Me.storagePrintAdapter = New DevExpress.XtraScheduler.Reporting.SchedulerStoragePrintAdapter()
        tmrRefreshData = New System.Windows.Forms.Timer(Me.components)
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.commandManager = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        CType(Me.SchedulerStorage1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Schedule, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrintingSystem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.storagePrintAdapter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ScheduleImageList
        '
        Me.ScheduleImageList.ImageStream = CType(resources.GetObject("ScheduleImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ScheduleImageList.TransparentColor = System.Drawing.Color.Magenta
        Me.ScheduleImageList.Images.SetKeyName(0, "")
        Me.ScheduleImageList.Images.SetKeyName(1, "")
        Me.ScheduleImageList.Images.SetKeyName(2, "")
        Me.ScheduleImageList.Images.SetKeyName(3, "")
        Me.ScheduleImageList.Images.SetKeyName(4, "")
        Me.ScheduleImageList.Images.SetKeyName(5, "")
        Me.ScheduleImageList.Images.SetKeyName(6, "lowPriority.ico")
        Me.ScheduleImageList.Images.SetKeyName(7, "")
        Me.ScheduleImageList.Images.SetKeyName(8, "16.16.32.OUTLLIBR.DLL.00162.ico")
        '
        'SchedulerStorage1
        '
        Me.SchedulerStorage1.Resources.ColorSaving = DevExpress.XtraScheduler.ColorSavingType.ArgbColor
        '
        'Schedule
        '
        Me.Schedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Schedule.GroupType = DevExpress.XtraScheduler.SchedulerGroupType.Date
        Me.Schedule.Location = New System.Drawing.Point(0, 0)
        Me.Schedule.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.Schedule.LookAndFeel.UseWindowsXPTheme = True
        Me.Schedule.Name = "Schedule"
        Me.Schedule.OptionsBehavior.RemindersFormDefaultAction = DevExpress.XtraScheduler.RemindersFormDefaultAction.SnoozeAll
        Me.Schedule.OptionsBehavior.SelectOnRightClick = True
        Me.Schedule.OptionsBehavior.TouchAllowed = False
        Me.Schedule.OptionsCustomization.AllowAppointmentDragBetweenResources = DevExpress.XtraScheduler.UsedAppointmentType.None
        Me.Schedule.OptionsCustomization.AllowInplaceEditor = DevExpress.XtraScheduler.UsedAppointmentType.None
        Me.Schedule.OptionsPrint.PrintStyle = DevExpress.XtraScheduler.Printing.SchedulerPrintStyleKind.TriFold
        DailyPrintStyle1.AppointmentFont = New System.Drawing.Font("Tahoma", 8.25!)
        DailyPrintStyle1.HeadingsFont = New System.Drawing.Font("Tahoma", 10.25!)
        DailyPrintStyle1.ResourceOptions.PrintAllResourcesOnOnePage = False
        DailyPrintStyle1.UseActiveViewTimeScale = True
        Me.Schedule.PrintStyles.Add(DailyPrintStyle1)
        Me.Schedule.PrintStyles.Add(WeeklyPrintStyle1)
        Me.Schedule.PrintStyles.Add(MonthlyPrintStyle1)
        Me.Schedule.PrintStyles.Add(TriFoldPrintStyle1)
        Me.Schedule.PrintStyles.Add(CalendarDetailsPrintStyle1)
        Me.Schedule.PrintStyles.Add(MemoPrintStyle1)
        Me.Schedule.ResourceNavigator.Visibility = DevExpress.XtraScheduler.ResourceNavigatorVisibility.Always
        Me.Schedule.Size = New System.Drawing.Size(576, 592)
        Me.Schedule.Start = New Date(2012, 12, 13, 0, 0, 0, 0)
        Me.Schedule.Storage = Me.SchedulerStorage1
        Me.Schedule.TabIndex = 1
        Me.Schedule.Views.DayView.AllDayAreaScrollBarVisible = True
        Me.Schedule.Views.DayView.NavigationButtonVisibility = DevExpress.XtraScheduler.NavigationButtonVisibility.Always
        Me.Schedule.Views.DayView.ShowMoreButtonsOnEachColumn = True
        Me.Schedule.Views.DayView.StatusLineWidth = 1
        TimeRuler1.UseClientTimeZone = False
        Me.Schedule.Views.DayView.TimeRulers.Add(TimeRuler1)
        TimeRuler2.UseClientTimeZone = False
        Me.Schedule.Views.WorkWeekView.TimeRulers.Add(TimeRuler2)
        '
        'PrintingSystem1
        '
        Me.PrintingSystem1.Links.AddRange(New Object() {Me.PrintableComponentLink1})
        '
        'PrintableComponentLink1
        '
        Me.PrintableComponentLink1.Component = Me.Schedule
        Me.PrintableComponentLink1.PrintingSystemBase = Me.PrintingSystem1
        '
        'tmrRefineSnooze
        '
        Me.tmrRefineSnooze.Interval = 60000
        '
        'storagePrintAdapter
        '
        Me.storagePrintAdapter.EnableSmartSync = True
        Me.storagePrintAdapter.SchedulerStorage = Me.SchedulerStorage1
        Me.storagePrintAdapter.TimeInterval.Duration = System.TimeSpan.Parse("1.00:00:00")
        Me.storagePrintAdapter.TimeInterval.Start = New Date(2015, 6, 1, 0, 0, 0, 0)
        '
        'tmrRefreshData
        '
        Me.tmrRefreshData.Interval = 500
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.commandManager
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(0, 0)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'commandManager
        '
        Me.commandManager.BottomRebar = Me.BottomRebar1
        Me.commandManager.ContainerControl = Me
        Me.commandManager.Id = New System.Guid("bc1a341a-e76d-4313-bb83-02c0ef44ec01")
        Me.commandManager.LeftRebar = Me.LeftRebar1
        Me.commandManager.RightRebar = Me.RightRebar1
        Me.commandManager.TopRebar = Me.TopRebar1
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
        'TopRebar1
        '
        Me.TopRebar1.CommandManager = Me.commandManager
        Me.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New System.Drawing.Size(576, 0)
        '
        'ScheduleDevXView
        '
        Me.Controls.Add(Me.Schedule)
        Me.Controls.Add(Me.TopRebar1)
        Me.Name = "ScheduleDevXView"
        Me.Size = New System.Drawing.Size(576, 592)
        CType(Me.SchedulerStorage1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Schedule, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrintingSystem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.storagePrintAdapter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SchedulerStorage1 As DevExpress.XtraScheduler.SchedulerStorage
    Friend WithEvents PrintingSystem1 As DevExpress.XtraPrinting.PrintingSystem
    Friend WithEvents PrintableComponentLink1 As DevExpress.XtraPrinting.PrintableComponentLink
    Friend WithEvents tmrRefineSnooze As System.Windows.Forms.Timer
    Protected WithEvents storagePrintAdapter As DevExpress.XtraScheduler.Reporting.SchedulerStoragePrintAdapter
    Friend WithEvents Schedule As ScheduleControlCustomized
    Friend WithEvents tmrRefreshData As System.Windows.Forms.Timer
    Protected WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Public WithEvents commandManager As Janus.Windows.UI.CommandBars.UICommandManager
    Protected WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Protected WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Protected WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar

End Class
