Option Strict Off
Option Explicit On
Partial Class GridEXView
    Inherits ContentViewControl

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim GridEX_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GridEXView))
        GridEX_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.cmdCurrentView1 = New Janus.Windows.UI.CommandBars.UICommand("cmdCurrentView")
        Me.cmdView = New Janus.Windows.UI.CommandBars.UICommand("cmdView")
        Me.cmdShowFields1 = New Janus.Windows.UI.CommandBars.UICommand("cmdShowFields")
        Me.cmdSort1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSort")
        Me.cmdGroupBy1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupBy")
        Me.cmdFormatView1 = New Janus.Windows.UI.CommandBars.UICommand("cmdFormatView")
        Me.cmdAutomaticFormatting1 = New Janus.Windows.UI.CommandBars.UICommand("cmdAutomaticFormatting")
        Me.cmdViewSummary1 = New Janus.Windows.UI.CommandBars.UICommand("cmdViewSummary")
        Me.cmdCurrentView = New Janus.Windows.UI.CommandBars.UICommand("cmdCurrentView")
        Me.Separator1 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.Separator3 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdShowDetailFields2 = New Janus.Windows.UI.CommandBars.UICommand("cmdShowDetailFields")
        Me.cmdShowFields = New Janus.Windows.UI.CommandBars.UICommand("cmdShowFields")
        Me.cmdSort = New Janus.Windows.UI.CommandBars.UICommand("cmdSort")
        Me.cmdGroupBy = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupBy")
        Me.cmdFormatView = New Janus.Windows.UI.CommandBars.UICommand("cmdFormatView")
        Me.cmdAutomaticFormatting = New Janus.Windows.UI.CommandBars.UICommand("cmdAutomaticFormatting")
        Me.cmdViewSummary = New Janus.Windows.UI.CommandBars.UICommand("cmdViewSummary")
        Me.cmdSortAscending = New Janus.Windows.UI.CommandBars.UICommand("cmdSortAscending")
        Me.cmdSortDescending = New Janus.Windows.UI.CommandBars.UICommand("cmdSortDescending")
        Me.cmdGroupByThisField = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupByThisField")
        Me.cmdGroupByBox = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupByBox")
        Me.cmdRemoveThisColumn = New Janus.Windows.UI.CommandBars.UICommand("cmdRemoveThisColumn")
        Me.cmdFieldChooser = New Janus.Windows.UI.CommandBars.UICommand("cmdFieldChooser")
        Me.cmdAlignLeft1 = New Janus.Windows.UI.CommandBars.UICommand("cmdAlignLeft")
        Me.cmdAlignRight1 = New Janus.Windows.UI.CommandBars.UICommand("cmdAlignRight")
        Me.cmdAlignCenter1 = New Janus.Windows.UI.CommandBars.UICommand("cmdAlignCenter")
        Me.cmdColumnAlignment = New Janus.Windows.UI.CommandBars.UICommand("cmdColumnAlignment")
        Me.cmdBestFit = New Janus.Windows.UI.CommandBars.UICommand("cmdBestFit")
        Me.cmdCustomizeView = New Janus.Windows.UI.CommandBars.UICommand("cmdCustomizeView")
        Me.cmdAlignLeft = New Janus.Windows.UI.CommandBars.UICommand("cmdAlignLeft")
        Me.cmdAlignRight = New Janus.Windows.UI.CommandBars.UICommand("cmdAlignRight")
        Me.cmdAlignCenter = New Janus.Windows.UI.CommandBars.UICommand("cmdAlignCenter")
        Me.cmdView1 = New Janus.Windows.UI.CommandBars.UICommand("cmdView")
        Me.cmdSortAscending1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSortAscending")
        Me.cmdSortDescending1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSortDescending")
        Me.cmdSeparator1 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdGroupByThisField1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupByThisField")
        Me.cmdGroupByBox1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupByBox")
        Me.cmdSeparator2 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdRemoveThisColumn1 = New Janus.Windows.UI.CommandBars.UICommand("cmdRemoveThisColumn")
        Me.cmdFieldChooser1 = New Janus.Windows.UI.CommandBars.UICommand("cmdFieldChooser")
        Me.cmdSeparator3 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdColumnAlignment1 = New Janus.Windows.UI.CommandBars.UICommand("cmdColumnAlignment")
        Me.cmdBestFit1 = New Janus.Windows.UI.CommandBars.UICommand("cmdBestFit")
        Me.cmdSeparator4 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdCustomizeView1 = New Janus.Windows.UI.CommandBars.UICommand("cmdCustomizeView")
        Me.GridEX = New WellaBex.Application.CustomizedGridEx
        Me.printDocument = New Janus.Windows.GridEX.GridEXPrintDocument
        Me.commandManager = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.tbMainMenu = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.cmdActions2 = New Janus.Windows.UI.CommandBars.UICommand("cmdActions")
        Me.tbStandard = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.cmdActions1 = New Janus.Windows.UI.CommandBars.UICommand("cmdActions")
        Me.Separator4 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdFilter1 = New Janus.Windows.UI.CommandBars.UICommand("cmdFilter")
        Me.Separator2 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdShowDetailFields1 = New Janus.Windows.UI.CommandBars.UICommand("cmdShowDetailFields")
        Me.cmdFilter = New Janus.Windows.UI.CommandBars.UICommand("cmdFilter")
        Me.cmdShowDetailFields = New Janus.Windows.UI.CommandBars.UICommand("cmdShowDetailFields")
        Me.cmdActions = New Janus.Windows.UI.CommandBars.UICommand("cmdActions")
        Me.cmdSubscribe1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSubscribe")
        Me.cmdUnsubscribe1 = New Janus.Windows.UI.CommandBars.UICommand("cmdUnsubscribe")
        Me.Separator5 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdSelect1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSelect")
        Me.cmdUnselect1 = New Janus.Windows.UI.CommandBars.UICommand("cmdUnselect")
        Me.cmdViewSelected1 = New Janus.Windows.UI.CommandBars.UICommand("cmdViewSelected")
        Me.cmdViewContacts1 = New Janus.Windows.UI.CommandBars.UICommand("cmdViewContacts")
        Me.Separator6 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdGroupEdit1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupEdit")
        Me.ReportSeparator = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdReport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdReport")
        Me.cmdSelect = New Janus.Windows.UI.CommandBars.UICommand("cmdSelect")
        Me.cmdUnselect = New Janus.Windows.UI.CommandBars.UICommand("cmdUnselect")
        Me.cmdGroupEdit = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupEdit")
        Me.cmdViewSelected = New Janus.Windows.UI.CommandBars.UICommand("cmdViewSelected")
        Me.cmdViewContacts = New Janus.Windows.UI.CommandBars.UICommand("cmdViewContacts")
        Me.cmdSubscribe = New Janus.Windows.UI.CommandBars.UICommand("cmdSubscribe")
        Me.cmdUnsubscribe = New Janus.Windows.UI.CommandBars.UICommand("cmdUnsubscribe")
        Me.cmdReport = New Janus.Windows.UI.CommandBars.UICommand("cmdReport")
        Me.cmdViewAccounts = New Janus.Windows.UI.CommandBars.UICommand("cmdViewAccounts")
        Me.cmHeader = New Janus.Windows.UI.CommandBars.UIContextMenu
        Me.cmdFilter2 = New Janus.Windows.UI.CommandBars.UICommand("cmdFilter")
        Me.cmRow = New Janus.Windows.UI.CommandBars.UIContextMenu
        Me.cmdSubscribe2 = New Janus.Windows.UI.CommandBars.UICommand("cmdSubscribe")
        Me.cmdUnsubscribe2 = New Janus.Windows.UI.CommandBars.UICommand("cmdUnsubscribe")
        Me.Separator8 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdSelect2 = New Janus.Windows.UI.CommandBars.UICommand("cmdSelect")
        Me.cmdUnselect2 = New Janus.Windows.UI.CommandBars.UICommand("cmdUnselect")
        Me.cmdViewSelected2 = New Janus.Windows.UI.CommandBars.UICommand("cmdViewSelected")
        Me.cmdViewContacts2 = New Janus.Windows.UI.CommandBars.UICommand("cmdViewContacts")
        Me.cmdViewAccounts1 = New Janus.Windows.UI.CommandBars.UICommand("cmdViewAccounts")
        Me.Separator7 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdGroupEdit2 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupEdit")
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.ComboBoxMulti = New Janus.Windows.GridEX.EditControls.CheckedComboBox
        Me.tmrRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.pbLoad = New System.Windows.Forms.ProgressBar
        Me.cmdCancelLoad = New System.Windows.Forms.LinkLabel
        Me.bgRefetchWorker = New System.ComponentModel.BackgroundWorker
        Me.pnlRefetch = New System.Windows.Forms.Panel
        Me.lblPleaseWait = New System.Windows.Forms.Label
        Me.btnMoreFields = New Janus.Windows.EditControls.UIButton
        Me.pnlFilter = New System.Windows.Forms.Panel
        Me.FilterEditor1 = New WellaBex.Application.GridEXView.MyFilterEditor
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbMainMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmRow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar1.SuspendLayout()
        Me.pnlRefetch.SuspendLayout()
        Me.pnlFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCurrentView1
        '
        Me.cmdCurrentView1.Key = "cmdCurrentView"
        Me.cmdCurrentView1.Name = "cmdCurrentView1"
        '
        'cmdView
        '
        Me.cmdView.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdCurrentView1})
        Me.cmdView.Key = "cmdView"
        Me.cmdView.MergeType = Janus.Windows.UI.CommandBars.CommandMergeType.Add
        Me.cmdView.Name = "cmdView"
        Me.cmdView.Text = "View"
        '
        'cmdShowFields1
        '
        Me.cmdShowFields1.Key = "cmdShowFields"
        Me.cmdShowFields1.Name = "cmdShowFields1"
        '
        'cmdSort1
        '
        Me.cmdSort1.Key = "cmdSort"
        Me.cmdSort1.Name = "cmdSort1"
        '
        'cmdGroupBy1
        '
        Me.cmdGroupBy1.Key = "cmdGroupBy"
        Me.cmdGroupBy1.Name = "cmdGroupBy1"
        '
        'cmdFormatView1
        '
        Me.cmdFormatView1.Key = "cmdFormatView"
        Me.cmdFormatView1.Name = "cmdFormatView1"
        '
        'cmdAutomaticFormatting1
        '
        Me.cmdAutomaticFormatting1.Key = "cmdAutomaticFormatting"
        Me.cmdAutomaticFormatting1.Name = "cmdAutomaticFormatting1"
        '
        'cmdViewSummary1
        '
        Me.cmdViewSummary1.Key = "cmdViewSummary"
        Me.cmdViewSummary1.Name = "cmdViewSummary1"
        '
        'cmdCurrentView
        '
        Me.cmdCurrentView.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdShowFields1, Me.cmdSort1, Me.cmdGroupBy1, Me.cmdFormatView1, Me.cmdAutomaticFormatting1, Me.Separator1, Me.cmdViewSummary1, Me.Separator3, Me.cmdShowDetailFields2})
        Me.cmdCurrentView.Key = "cmdCurrentView"
        Me.cmdCurrentView.Name = "cmdCurrentView"
        Me.cmdCurrentView.Text = "Current View"
        '
        'Separator1
        '
        Me.Separator1.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator1.Key = "Separator"
        Me.Separator1.Name = "Separator1"
        '
        'Separator3
        '
        Me.Separator3.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator3.Key = "Separator"
        Me.Separator3.Name = "Separator3"
        '
        'cmdShowDetailFields2
        '
        Me.cmdShowDetailFields2.Key = "cmdShowDetailFields"
        Me.cmdShowDetailFields2.Name = "cmdShowDetailFields2"
        '
        'cmdShowFields
        '
        Me.cmdShowFields.Key = "cmdShowFields"
        Me.cmdShowFields.Name = "cmdShowFields"
        Me.cmdShowFields.Text = "Show Fields..."
        '
        'cmdSort
        '
        Me.cmdSort.Key = "cmdSort"
        Me.cmdSort.Name = "cmdSort"
        Me.cmdSort.Text = "Sort..."
        '
        'cmdGroupBy
        '
        Me.cmdGroupBy.Key = "cmdGroupBy"
        Me.cmdGroupBy.Name = "cmdGroupBy"
        Me.cmdGroupBy.Text = "Group By..."
        '
        'cmdFormatView
        '
        Me.cmdFormatView.Key = "cmdFormatView"
        Me.cmdFormatView.Name = "cmdFormatView"
        Me.cmdFormatView.Text = "Format View..."
        '
        'cmdAutomaticFormatting
        '
        Me.cmdAutomaticFormatting.Key = "cmdAutomaticFormatting"
        Me.cmdAutomaticFormatting.Name = "cmdAutomaticFormatting"
        Me.cmdAutomaticFormatting.Text = "Automatic Formatting"
        '
        'cmdViewSummary
        '
        Me.cmdViewSummary.Key = "cmdViewSummary"
        Me.cmdViewSummary.Name = "cmdViewSummary"
        Me.cmdViewSummary.Text = "View Summary..."
        '
        'cmdSortAscending
        '
        Me.cmdSortAscending.ImageIndex = 6
        Me.cmdSortAscending.Key = "cmdSortAscending"
        Me.cmdSortAscending.Name = "cmdSortAscending"
        Me.cmdSortAscending.Text = "Sort &Ascending"
        '
        'cmdSortDescending
        '
        Me.cmdSortDescending.ImageIndex = 7
        Me.cmdSortDescending.Key = "cmdSortDescending"
        Me.cmdSortDescending.Name = "cmdSortDescending"
        Me.cmdSortDescending.Text = "Sort &Descending"
        '
        'cmdGroupByThisField
        '
        Me.cmdGroupByThisField.ImageIndex = 0
        Me.cmdGroupByThisField.Key = "cmdGroupByThisField"
        Me.cmdGroupByThisField.Name = "cmdGroupByThisField"
        Me.cmdGroupByThisField.Text = "&Group By This Field"
        '
        'cmdGroupByBox
        '
        Me.cmdGroupByBox.CommandType = Janus.Windows.UI.CommandBars.CommandType.Container
        Me.cmdGroupByBox.Image = CType(resources.GetObject("cmdGroupByBox.Image"), System.Drawing.Image)
        Me.cmdGroupByBox.Key = "cmdGroupByBox"
        Me.cmdGroupByBox.Name = "cmdGroupByBox"
        Me.cmdGroupByBox.Text = "Group &By Box"
        Me.cmdGroupByBox.ToolTipText = "Group By Box"
        '
        'cmdRemoveThisColumn
        '
        Me.cmdRemoveThisColumn.Key = "cmdRemoveThisColumn"
        Me.cmdRemoveThisColumn.Name = "cmdRemoveThisColumn"
        Me.cmdRemoveThisColumn.Text = "&Remove This Column"
        '
        'cmdFieldChooser
        '
        Me.cmdFieldChooser.CommandType = Janus.Windows.UI.CommandBars.CommandType.Container
        Me.cmdFieldChooser.Image = CType(resources.GetObject("cmdFieldChooser.Image"), System.Drawing.Image)
        Me.cmdFieldChooser.Key = "cmdFieldChooser"
        Me.cmdFieldChooser.Name = "cmdFieldChooser"
        Me.cmdFieldChooser.Text = "Field &Chooser"
        Me.cmdFieldChooser.ToolTipText = "Field Chooser"
        '
        'cmdAlignLeft1
        '
        Me.cmdAlignLeft1.Key = "cmdAlignLeft"
        Me.cmdAlignLeft1.Name = "cmdAlignLeft1"
        '
        'cmdAlignRight1
        '
        Me.cmdAlignRight1.Key = "cmdAlignRight"
        Me.cmdAlignRight1.Name = "cmdAlignRight1"
        '
        'cmdAlignCenter1
        '
        Me.cmdAlignCenter1.Key = "cmdAlignCenter"
        Me.cmdAlignCenter1.Name = "cmdAlignCenter1"
        '
        'cmdColumnAlignment
        '
        Me.cmdColumnAlignment.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdAlignLeft1, Me.cmdAlignRight1, Me.cmdAlignCenter1})
        Me.cmdColumnAlignment.Key = "cmdColumnAlignment"
        Me.cmdColumnAlignment.Name = "cmdColumnAlignment"
        Me.cmdColumnAlignment.Text = "A&lignment"
        '
        'cmdBestFit
        '
        Me.cmdBestFit.Key = "cmdBestFit"
        Me.cmdBestFit.Name = "cmdBestFit"
        Me.cmdBestFit.Text = "Best &Fit"
        '
        'cmdCustomizeView
        '
        Me.cmdCustomizeView.Key = "cmdCustomizeView"
        Me.cmdCustomizeView.Name = "cmdCustomizeView"
        Me.cmdCustomizeView.Text = "&Customize"
        '
        'cmdAlignLeft
        '
        Me.cmdAlignLeft.ImageIndex = 3
        Me.cmdAlignLeft.Key = "cmdAlignLeft"
        Me.cmdAlignLeft.Name = "cmdAlignLeft"
        Me.cmdAlignLeft.Text = "Align &Left"
        '
        'cmdAlignRight
        '
        Me.cmdAlignRight.ImageIndex = 5
        Me.cmdAlignRight.Key = "cmdAlignRight"
        Me.cmdAlignRight.Name = "cmdAlignRight"
        Me.cmdAlignRight.Text = "Align &Right"
        '
        'cmdAlignCenter
        '
        Me.cmdAlignCenter.ImageIndex = 4
        Me.cmdAlignCenter.Key = "cmdAlignCenter"
        Me.cmdAlignCenter.Name = "cmdAlignCenter"
        Me.cmdAlignCenter.Text = "&Center"
        '
        'cmdView1
        '
        Me.cmdView1.Key = "cmdView"
        Me.cmdView1.Name = "cmdView1"
        '
        'cmdSortAscending1
        '
        Me.cmdSortAscending1.Key = "cmdSortAscending"
        Me.cmdSortAscending1.Name = "cmdSortAscending1"
        '
        'cmdSortDescending1
        '
        Me.cmdSortDescending1.Key = "cmdSortDescending"
        Me.cmdSortDescending1.Name = "cmdSortDescending1"
        '
        'cmdSeparator1
        '
        Me.cmdSeparator1.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator1.Key = "Separator"
        Me.cmdSeparator1.Name = "cmdSeparator1"
        '
        'cmdGroupByThisField1
        '
        Me.cmdGroupByThisField1.Key = "cmdGroupByThisField"
        Me.cmdGroupByThisField1.Name = "cmdGroupByThisField1"
        '
        'cmdGroupByBox1
        '
        Me.cmdGroupByBox1.Key = "cmdGroupByBox"
        Me.cmdGroupByBox1.Name = "cmdGroupByBox1"
        '
        'cmdSeparator2
        '
        Me.cmdSeparator2.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator2.Key = "Separator"
        Me.cmdSeparator2.Name = "cmdSeparator2"
        '
        'cmdRemoveThisColumn1
        '
        Me.cmdRemoveThisColumn1.Key = "cmdRemoveThisColumn"
        Me.cmdRemoveThisColumn1.Name = "cmdRemoveThisColumn1"
        '
        'cmdFieldChooser1
        '
        Me.cmdFieldChooser1.Key = "cmdFieldChooser"
        Me.cmdFieldChooser1.Name = "cmdFieldChooser1"
        '
        'cmdSeparator3
        '
        Me.cmdSeparator3.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator3.Key = "Separator"
        Me.cmdSeparator3.Name = "cmdSeparator3"
        '
        'cmdColumnAlignment1
        '
        Me.cmdColumnAlignment1.Key = "cmdColumnAlignment"
        Me.cmdColumnAlignment1.Name = "cmdColumnAlignment1"
        '
        'cmdBestFit1
        '
        Me.cmdBestFit1.Key = "cmdBestFit"
        Me.cmdBestFit1.Name = "cmdBestFit1"
        '
        'cmdSeparator4
        '
        Me.cmdSeparator4.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator4.Key = "Separator"
        Me.cmdSeparator4.Name = "cmdSeparator4"
        '
        'cmdCustomizeView1
        '
        Me.cmdCustomizeView1.Key = "cmdCustomizeView"
        Me.cmdCustomizeView1.Name = "cmdCustomizeView1"
        Me.cmdCustomizeView1.Text = "&Customize Current View..."
        '
        'GridEX
        '
        Me.GridEX.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        Me.GridEX.AlternatingColors = True
        Me.GridEX.AutoEdit = True
        Me.GridEX.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.GridEX.BuiltInTextsData = "<LocalizableData ID=""LocalizableStrings"" Collection=""true""><EmptyGridInfo>There" & _
            " are no items to show in this view.</EmptyGridInfo></LocalizableData>"
        Me.GridEX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX.GroupByBoxVisible = False
        Me.GridEX.Location = New System.Drawing.Point(0, 86)
        Me.GridEX.Name = "GridEX"
        Me.GridEX.ScrollBarWidth = 17
        Me.GridEX.Size = New System.Drawing.Size(560, 202)
        Me.GridEX.TabIndex = 0
        Me.GridEX.UpdateMode = Janus.Windows.GridEX.UpdateMode.CellUpdate
        Me.GridEX.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'printDocument
        '
        Me.printDocument.GridEX = Me.GridEX
        Me.printDocument.PrintCellBackground = False
        '
        'commandManager
        '
        Me.commandManager.BottomRebar = Me.BottomRebar1
        Me.commandManager.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.tbMainMenu, Me.tbStandard})
        Me.commandManager.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdView, Me.cmdCurrentView, Me.cmdShowFields, Me.cmdSort, Me.cmdGroupBy, Me.cmdFormatView, Me.cmdAutomaticFormatting, Me.cmdViewSummary, Me.cmdSortAscending, Me.cmdSortDescending, Me.cmdGroupByThisField, Me.cmdGroupByBox, Me.cmdRemoveThisColumn, Me.cmdFieldChooser, Me.cmdColumnAlignment, Me.cmdBestFit, Me.cmdCustomizeView, Me.cmdAlignLeft, Me.cmdAlignRight, Me.cmdAlignCenter, Me.cmdFilter, Me.cmdShowDetailFields, Me.cmdActions, Me.cmdSelect, Me.cmdUnselect, Me.cmdGroupEdit, Me.cmdViewSelected, Me.cmdViewContacts, Me.cmdSubscribe, Me.cmdUnsubscribe, Me.cmdReport, Me.cmdViewAccounts})
        Me.commandManager.ContainerControl = Me
        Me.commandManager.ContextMenus.AddRange(New Janus.Windows.UI.CommandBars.UIContextMenu() {Me.cmHeader, Me.cmRow})
        Me.commandManager.EditContextMenu.SetUseJanusEditMenu(Me.GridEX, True)
        Me.commandManager.Id = New System.Guid("deb99014-92e4-4dbc-b2ca-598d67fccefe")
        Me.commandManager.ImageList = Me.imgToolbar
        Me.commandManager.LeftRebar = Me.LeftRebar1
        Me.commandManager.RightRebar = Me.RightRebar1
        Me.commandManager.TopRebar = Me.TopRebar1
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.commandManager
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(0, 0)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'tbMainMenu
        '
        Me.tbMainMenu.CommandBarType = Janus.Windows.UI.CommandBars.CommandBarType.Menu
        Me.tbMainMenu.CommandManager = Me.commandManager
        Me.tbMainMenu.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdView1, Me.cmdActions2})
        Me.tbMainMenu.Key = "MainMenu"
        Me.tbMainMenu.Location = New System.Drawing.Point(0, 0)
        Me.tbMainMenu.Name = "tbMainMenu"
        Me.tbMainMenu.RowIndex = 0
        Me.tbMainMenu.Size = New System.Drawing.Size(560, 26)
        Me.tbMainMenu.Text = "CommandBar1"
        '
        'cmdActions2
        '
        Me.cmdActions2.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.TextImage
        Me.cmdActions2.Key = "cmdActions"
        Me.cmdActions2.Name = "cmdActions2"
        '
        'tbStandard
        '
        Me.tbStandard.CommandManager = Me.commandManager
        Me.tbStandard.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdActions1, Me.Separator4, Me.cmdFilter1, Me.Separator2, Me.cmdShowDetailFields1})
        Me.tbStandard.Key = "Standard"
        Me.tbStandard.Location = New System.Drawing.Point(0, 26)
        Me.tbStandard.Name = "tbStandard"
        Me.tbStandard.RowIndex = 1
        Me.tbStandard.Size = New System.Drawing.Size(270, 28)
        Me.tbStandard.Text = "CommandBar1"
        '
        'cmdActions1
        '
        Me.cmdActions1.Key = "cmdActions"
        Me.cmdActions1.MergeOrder = 3
        Me.cmdActions1.Name = "cmdActions1"
        Me.cmdActions1.ToolTipText = "Actions..."
        '
        'Separator4
        '
        Me.Separator4.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator4.Key = "Separator"
        Me.Separator4.MergeOrder = 4
        Me.Separator4.Name = "Separator4"
        '
        'cmdFilter1
        '
        Me.cmdFilter1.Checked = Janus.Windows.UI.InheritableBoolean.False
        Me.cmdFilter1.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdFilter1.Key = "cmdFilter"
        Me.cmdFilter1.MergeOrder = 4
        Me.cmdFilter1.Name = "cmdFilter1"
        '
        'Separator2
        '
        Me.Separator2.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator2.Key = "Separator"
        Me.Separator2.MergeOrder = 4
        Me.Separator2.Name = "Separator2"
        '
        'cmdShowDetailFields1
        '
        Me.cmdShowDetailFields1.Key = "cmdShowDetailFields"
        Me.cmdShowDetailFields1.MergeOrder = 4
        Me.cmdShowDetailFields1.Name = "cmdShowDetailFields1"
        '
        'cmdFilter
        '
        Me.cmdFilter.Checked = Janus.Windows.UI.InheritableBoolean.True
        Me.cmdFilter.CommandType = Janus.Windows.UI.CommandBars.CommandType.Container
        Me.cmdFilter.ImageIndex = 8
        Me.cmdFilter.Key = "cmdFilter"
        Me.cmdFilter.Name = "cmdFilter"
        Me.cmdFilter.Text = "&Filter"
        Me.cmdFilter.ToolTipText = "Filter By"
        '
        'cmdShowDetailFields
        '
        Me.cmdShowDetailFields.ImageIndex = 2
        Me.cmdShowDetailFields.Key = "cmdShowDetailFields"
        Me.cmdShowDetailFields.Name = "cmdShowDetailFields"
        Me.cmdShowDetailFields.Text = "Show Detail Fields..."
        Me.cmdShowDetailFields.ToolTipText = "Show Detail Fields..."
        '
        'cmdActions
        '
        Me.cmdActions.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdSubscribe1, Me.cmdUnsubscribe1, Me.Separator5, Me.cmdSelect1, Me.cmdUnselect1, Me.cmdViewSelected1, Me.cmdViewContacts1, Me.Separator6, Me.cmdGroupEdit1, Me.ReportSeparator, Me.cmdReport1})
        Me.cmdActions.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Text
        Me.cmdActions.ImageIndex = 9
        Me.cmdActions.Key = "cmdActions"
        Me.cmdActions.MergeType = Janus.Windows.UI.CommandBars.CommandMergeType.Add
        Me.cmdActions.Name = "cmdActions"
        Me.cmdActions.Text = "&Actions"
        '
        'cmdSubscribe1
        '
        Me.cmdSubscribe1.Key = "cmdSubscribe"
        Me.cmdSubscribe1.Name = "cmdSubscribe1"
        '
        'cmdUnsubscribe1
        '
        Me.cmdUnsubscribe1.Key = "cmdUnsubscribe"
        Me.cmdUnsubscribe1.Name = "cmdUnsubscribe1"
        '
        'Separator5
        '
        Me.Separator5.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator5.Key = "Separator"
        Me.Separator5.Name = "Separator5"
        '
        'cmdSelect1
        '
        Me.cmdSelect1.Key = "cmdSelect"
        Me.cmdSelect1.Name = "cmdSelect1"
        '
        'cmdUnselect1
        '
        Me.cmdUnselect1.Key = "cmdUnselect"
        Me.cmdUnselect1.Name = "cmdUnselect1"
        '
        'cmdViewSelected1
        '
        Me.cmdViewSelected1.Key = "cmdViewSelected"
        Me.cmdViewSelected1.Name = "cmdViewSelected1"
        '
        'cmdViewContacts1
        '
        Me.cmdViewContacts1.Key = "cmdViewContacts"
        Me.cmdViewContacts1.Name = "cmdViewContacts1"
        '
        'Separator6
        '
        Me.Separator6.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator6.Key = "Separator"
        Me.Separator6.Name = "Separator6"
        '
        'cmdGroupEdit1
        '
        Me.cmdGroupEdit1.Key = "cmdGroupEdit"
        Me.cmdGroupEdit1.Name = "cmdGroupEdit1"
        '
        'ReportSeparator
        '
        Me.ReportSeparator.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.ReportSeparator.Key = "Separator"
        Me.ReportSeparator.Name = "ReportSeparator"
        '
        'cmdReport1
        '
        Me.cmdReport1.Key = "cmdReport"
        Me.cmdReport1.Name = "cmdReport1"
        '
        'cmdSelect
        '
        Me.cmdSelect.ImageIndex = 19
        Me.cmdSelect.Key = "cmdSelect"
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Text = "Select All"
        '
        'cmdUnselect
        '
        Me.cmdUnselect.ImageIndex = 20
        Me.cmdUnselect.Key = "cmdUnselect"
        Me.cmdUnselect.Name = "cmdUnselect"
        Me.cmdUnselect.Text = "Unselect All"
        '
        'cmdGroupEdit
        '
        Me.cmdGroupEdit.ImageIndex = 22
        Me.cmdGroupEdit.Key = "cmdGroupEdit"
        Me.cmdGroupEdit.Name = "cmdGroupEdit"
        Me.cmdGroupEdit.Text = "Group Edit"
        '
        'cmdViewSelected
        '
        Me.cmdViewSelected.ImageIndex = 25
        Me.cmdViewSelected.Key = "cmdViewSelected"
        Me.cmdViewSelected.Name = "cmdViewSelected"
        Me.cmdViewSelected.Text = "View Selected"
        '
        'cmdViewContacts
        '
        Me.cmdViewContacts.ImageIndex = 24
        Me.cmdViewContacts.Key = "cmdViewContacts"
        Me.cmdViewContacts.Name = "cmdViewContacts"
        Me.cmdViewContacts.Text = "View Contacts"
        '
        'cmdSubscribe
        '
        Me.cmdSubscribe.ImageIndex = 26
        Me.cmdSubscribe.Key = "cmdSubscribe"
        Me.cmdSubscribe.Name = "cmdSubscribe"
        Me.cmdSubscribe.Text = "Subscribe"
        '
        'cmdUnsubscribe
        '
        Me.cmdUnsubscribe.ImageIndex = 27
        Me.cmdUnsubscribe.Key = "cmdUnsubscribe"
        Me.cmdUnsubscribe.Name = "cmdUnsubscribe"
        Me.cmdUnsubscribe.Text = "Unsubscribe"
        '
        'cmdReport
        '
        Me.cmdReport.ImageIndex = 28
        Me.cmdReport.Key = "cmdReport"
        Me.cmdReport.Name = "cmdReport"
        Me.cmdReport.Text = "Report..."
        '
        'cmdViewAccounts
        '
        Me.cmdViewAccounts.ImageIndex = 33
        Me.cmdViewAccounts.Key = "cmdViewAccounts"
        Me.cmdViewAccounts.Name = "cmdViewAccounts"
        Me.cmdViewAccounts.Text = "View Accounts"
        '
        'cmHeader
        '
        Me.cmHeader.CommandManager = Me.commandManager
        Me.cmHeader.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdSortAscending1, Me.cmdSortDescending1, Me.cmdSeparator1, Me.cmdGroupByThisField1, Me.cmdGroupByBox1, Me.cmdFilter2, Me.cmdSeparator2, Me.cmdRemoveThisColumn1, Me.cmdFieldChooser1, Me.cmdSeparator3, Me.cmdColumnAlignment1, Me.cmdBestFit1, Me.cmdSeparator4, Me.cmdCustomizeView1})
        Me.cmHeader.Key = "HeaderMenu"
        '
        'cmdFilter2
        '
        Me.cmdFilter2.Key = "cmdFilter"
        Me.cmdFilter2.Name = "cmdFilter2"
        '
        'cmRow
        '
        Me.cmRow.CommandManager = Me.commandManager
        Me.cmRow.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdSubscribe2, Me.cmdUnsubscribe2, Me.Separator8, Me.cmdSelect2, Me.cmdUnselect2, Me.cmdViewSelected2, Me.cmdViewContacts2, Me.cmdViewAccounts1, Me.Separator7, Me.cmdGroupEdit2})
        Me.cmRow.Key = "RowMenu"
        '
        'cmdSubscribe2
        '
        Me.cmdSubscribe2.Key = "cmdSubscribe"
        Me.cmdSubscribe2.Name = "cmdSubscribe2"
        '
        'cmdUnsubscribe2
        '
        Me.cmdUnsubscribe2.Key = "cmdUnsubscribe"
        Me.cmdUnsubscribe2.Name = "cmdUnsubscribe2"
        '
        'Separator8
        '
        Me.Separator8.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator8.Key = "Separator"
        Me.Separator8.Name = "Separator8"
        '
        'cmdSelect2
        '
        Me.cmdSelect2.Key = "cmdSelect"
        Me.cmdSelect2.Name = "cmdSelect2"
        '
        'cmdUnselect2
        '
        Me.cmdUnselect2.Key = "cmdUnselect"
        Me.cmdUnselect2.Name = "cmdUnselect2"
        '
        'cmdViewSelected2
        '
        Me.cmdViewSelected2.Key = "cmdViewSelected"
        Me.cmdViewSelected2.Name = "cmdViewSelected2"
        '
        'cmdViewContacts2
        '
        Me.cmdViewContacts2.Key = "cmdViewContacts"
        Me.cmdViewContacts2.Name = "cmdViewContacts2"
        '
        'cmdViewAccounts1
        '
        Me.cmdViewAccounts1.Key = "cmdViewAccounts"
        Me.cmdViewAccounts1.Name = "cmdViewAccounts1"
        '
        'Separator7
        '
        Me.Separator7.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator7.Key = "Separator"
        Me.Separator7.Name = "Separator7"
        '
        'cmdGroupEdit2
        '
        Me.cmdGroupEdit2.Key = "cmdGroupEdit"
        Me.cmdGroupEdit2.Name = "cmdGroupEdit2"
        '
        'imgToolbar
        '
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.imgToolbar.Images.SetKeyName(0, "")
        Me.imgToolbar.Images.SetKeyName(1, "")
        Me.imgToolbar.Images.SetKeyName(2, "")
        Me.imgToolbar.Images.SetKeyName(3, "")
        Me.imgToolbar.Images.SetKeyName(4, "")
        Me.imgToolbar.Images.SetKeyName(5, "")
        Me.imgToolbar.Images.SetKeyName(6, "")
        Me.imgToolbar.Images.SetKeyName(7, "")
        Me.imgToolbar.Images.SetKeyName(8, "Filter.ico")
        Me.imgToolbar.Images.SetKeyName(9, "gears.ico")
        Me.imgToolbar.Images.SetKeyName(10, "document_notebook.ico")
        Me.imgToolbar.Images.SetKeyName(11, "document_check.ico")
        Me.imgToolbar.Images.SetKeyName(12, "export1.ico")
        Me.imgToolbar.Images.SetKeyName(13, "gear.ico")
        Me.imgToolbar.Images.SetKeyName(14, "mail.ico")
        Me.imgToolbar.Images.SetKeyName(15, "mail_exchange.ico")
        Me.imgToolbar.Images.SetKeyName(16, "mail_server.ico")
        Me.imgToolbar.Images.SetKeyName(17, "printer.ico")
        Me.imgToolbar.Images.SetKeyName(18, "refresh.ico")
        Me.imgToolbar.Images.SetKeyName(19, "table_selection_all.ico")
        Me.imgToolbar.Images.SetKeyName(20, "table_sql.ico")
        Me.imgToolbar.Images.SetKeyName(21, "activity_green.ico")
        Me.imgToolbar.Images.SetKeyName(22, "window_edit.ico")
        Me.imgToolbar.Images.SetKeyName(23, "16.16.24.OUTLOOK.EXE.00054.ico")
        Me.imgToolbar.Images.SetKeyName(24, "id_cards.ico")
        Me.imgToolbar.Images.SetKeyName(25, "table_selection_block.ico")
        Me.imgToolbar.Images.SetKeyName(26, "add16.ico")
        Me.imgToolbar.Images.SetKeyName(27, "delete16.ico")
        Me.imgToolbar.Images.SetKeyName(28, "document_text16.ico")
        Me.imgToolbar.Images.SetKeyName(29, "16.16.08.EXCEL.EXE.00005.ico")
        Me.imgToolbar.Images.SetKeyName(30, "16.16.32.OUTLOOK.EXE.00022.ico")
        Me.imgToolbar.Images.SetKeyName(31, "documents_preferences.png")
        Me.imgToolbar.Images.SetKeyName(32, "preferences.png")
        Me.imgToolbar.Images.SetKeyName(33, "account_16.ico")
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
        Me.TopRebar1.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.tbMainMenu, Me.tbStandard})
        Me.TopRebar1.CommandManager = Me.commandManager
        Me.TopRebar1.Controls.Add(Me.tbMainMenu)
        Me.TopRebar1.Controls.Add(Me.tbStandard)
        Me.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New System.Drawing.Size(560, 54)
        Me.TopRebar1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'ComboBoxMulti
        '
        Me.ComboBoxMulti.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.ComboBoxMulti.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
        GridEX_DesignTimeLayout.LayoutString = resources.GetString("ComboBoxMulti_DesignTimeLayout.LayoutString")
        Me.ComboBoxMulti.DesignTimeLayout = GridEX_DesignTimeLayout
        Me.ComboBoxMulti.DropDownValueMember = "Value"
        Me.ComboBoxMulti.Location = New System.Drawing.Point(169, 135)
        Me.ComboBoxMulti.Margin = New System.Windows.Forms.Padding(0)
        Me.ComboBoxMulti.Name = "ComboBoxMulti"
        Me.ComboBoxMulti.SaveSettings = False
        Me.ComboBoxMulti.Size = New System.Drawing.Size(222, 19)
        Me.ComboBoxMulti.TabIndex = 4
        Me.ComboBoxMulti.ValuesDataMember = Nothing
        Me.ComboBoxMulti.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'tmrRefresh
        '
        Me.tmrRefresh.Enabled = True
        Me.tmrRefresh.Interval = 500
        '
        'pbLoad
        '
        Me.pbLoad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbLoad.Location = New System.Drawing.Point(22, 49)
        Me.pbLoad.Name = "pbLoad"
        Me.pbLoad.Size = New System.Drawing.Size(471, 23)
        Me.pbLoad.TabIndex = 5
        '
        'cmdCancelLoad
        '
        Me.cmdCancelLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancelLoad.AutoSize = True
        Me.cmdCancelLoad.Location = New System.Drawing.Point(500, 56)
        Me.cmdCancelLoad.Name = "cmdCancelLoad"
        Me.cmdCancelLoad.Size = New System.Drawing.Size(39, 13)
        Me.cmdCancelLoad.TabIndex = 6
        Me.cmdCancelLoad.TabStop = True
        Me.cmdCancelLoad.Text = "Cancel"
        '
        'bgRefetchWorker
        '
        Me.bgRefetchWorker.WorkerReportsProgress = True
        Me.bgRefetchWorker.WorkerSupportsCancellation = True
        '
        'pnlRefetch
        '
        Me.pnlRefetch.Controls.Add(Me.lblPleaseWait)
        Me.pnlRefetch.Controls.Add(Me.cmdCancelLoad)
        Me.pnlRefetch.Controls.Add(Me.pbLoad)
        Me.pnlRefetch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRefetch.Location = New System.Drawing.Point(0, 86)
        Me.pnlRefetch.Name = "pnlRefetch"
        Me.pnlRefetch.Size = New System.Drawing.Size(560, 202)
        Me.pnlRefetch.TabIndex = 8
        Me.pnlRefetch.Visible = False
        '
        'lblPleaseWait
        '
        Me.lblPleaseWait.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPleaseWait.Location = New System.Drawing.Point(22, 13)
        Me.lblPleaseWait.Name = "lblPleaseWait"
        Me.lblPleaseWait.Size = New System.Drawing.Size(471, 33)
        Me.lblPleaseWait.TabIndex = 7
        Me.lblPleaseWait.Text = "Please wait while grid is loading..."
        Me.lblPleaseWait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnMoreFields
        '
        Me.btnMoreFields.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnMoreFields.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMoreFields.Location = New System.Drawing.Point(469, 4)
        Me.btnMoreFields.Name = "btnMoreFields"
        Me.btnMoreFields.Size = New System.Drawing.Size(88, 24)
        Me.btnMoreFields.TabIndex = 25
        Me.btnMoreFields.Text = "more fields..."
        Me.btnMoreFields.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'pnlFilter
        '
        Me.pnlFilter.AutoSize = True
        Me.pnlFilter.Controls.Add(Me.FilterEditor1)
        Me.pnlFilter.Controls.Add(Me.btnMoreFields)
        Me.pnlFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilter.Location = New System.Drawing.Point(0, 54)
        Me.pnlFilter.Name = "pnlFilter"
        Me.pnlFilter.Size = New System.Drawing.Size(560, 32)
        Me.pnlFilter.TabIndex = 8
        Me.pnlFilter.Visible = False
        '
        'FilterEditor1
        '
        Me.FilterEditor1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterEditor1.AutoApply = True
        Me.FilterEditor1.AutomaticHeightResize = True
        Me.FilterEditor1.BackColor = System.Drawing.Color.Transparent
        Me.FilterEditor1.InnerAreaStyle = Janus.Windows.UI.Dock.PanelInnerAreaStyle.None
        Me.FilterEditor1.Location = New System.Drawing.Point(0, 0)
        Me.FilterEditor1.MinSize = New System.Drawing.Size(0, 0)
        Me.FilterEditor1.Name = "FilterEditor1"
        Me.FilterEditor1.ScrollMode = Janus.Windows.UI.Dock.ScrollMode.Both
        Me.FilterEditor1.ScrollStep = 15
        Me.FilterEditor1.Size = New System.Drawing.Size(460, 29)
        Me.FilterEditor1.SourceControl = Me.GridEX
        Me.FilterEditor1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2003
        '
        'GridEXView
        '
        Me.Controls.Add(Me.GridEX)
        Me.Controls.Add(Me.pnlRefetch)
        Me.Controls.Add(Me.pnlFilter)
        Me.Controls.Add(Me.ComboBoxMulti)
        Me.Controls.Add(Me.TopRebar1)
        Me.Name = "GridEXView"
        Me.Size = New System.Drawing.Size(560, 288)
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbMainMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbStandard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmRow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        Me.pnlRefetch.ResumeLayout(False)
        Me.pnlRefetch.PerformLayout()
        Me.pnlFilter.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
