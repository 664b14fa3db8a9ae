<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManageItemsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim gridGroups_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEXLayout1 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column0.Image")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ManageItemsForm))
        Dim gridItems_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.gridGroups = New WellaBex.WinControls.SafeGridEX
        Me.UiPanelManager1 = New Janus.Windows.UI.Dock.UIPanelManager(Me.components)
        Me.uiMainPanel = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uiManagePanel = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uiGroupsPanel = New Janus.Windows.UI.Dock.UIPanel
        Me.uiGroupsPanelContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.cbGroupsFilter = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.cmngGroups = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.cbGroups = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.cmdGroups1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroups")
        Me.cmdGroupsDelete1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsDelete")
        Me.cmdGroupsEdit1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsEdit")
        Me.cmdGroupsAddSub1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsAddSub")
        Me.cmdGroupsAdd1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsAdd")
        Me.Separator2 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdGroupsFilter1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsFilter")
        Me.Separator1 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdGroupsAdd = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsAdd")
        Me.cmdGroupsDelete = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsDelete")
        Me.cmdGroups = New Janus.Windows.UI.CommandBars.UICommand("cmdGroups")
        Me.cmdGroupsFilterText = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsFilterText")
        Me.cmdGroupsFilterValue = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsFilterValue")
        Me.cmdGroupsFilter = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsFilter")
        Me.cmdGroupsAddSub = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsAddSub")
        Me.cmdGroupsEdit = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsEdit")
        Me.cmGroups = New Janus.Windows.UI.CommandBars.UIContextMenu
        Me.cmdGroupsAdd2 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsAdd")
        Me.cmdGroupsAddSub2 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsAddSub")
        Me.cmdGroupsEdit2 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsEdit")
        Me.cmdGroupsDelete2 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsDelete")
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.cmdGroupsFilterText1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsFilterText")
        Me.cmdGroupsFilterValue1 = New Janus.Windows.UI.CommandBars.UICommand("cmdGroupsFilterValue")
        Me.uiItemsPanel = New Janus.Windows.UI.Dock.UIPanel
        Me.uiItemsPanelContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.gridItems = New WellaBex.WinControls.SafeGridEX
        Me.TopRebar2 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.cbPriceLevel = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.cmngItems = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar2 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.cbItems = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.cmdItems1 = New Janus.Windows.UI.CommandBars.UICommand("cmdItems")
        Me.cmdItemsDelete1 = New Janus.Windows.UI.CommandBars.UICommand("cmdItemsDelete")
        Me.cmdItemsEdit1 = New Janus.Windows.UI.CommandBars.UICommand("cmdItemsEdit")
        Me.cmdItemsAdd1 = New Janus.Windows.UI.CommandBars.UICommand("cmdItemsAdd")
        Me.Separator3 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdItemsFilter1 = New Janus.Windows.UI.CommandBars.UICommand("cmdItemsFilter")
        Me.Separator4 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdExport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdExport")
        Me.cbItemsFilter = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.cmdItemsFilterText1 = New Janus.Windows.UI.CommandBars.UICommand("cmdItemsFilterText")
        Me.cmdItemsFilterValue1 = New Janus.Windows.UI.CommandBars.UICommand("cmdItemsFilterValue")
        Me.cmdItems = New Janus.Windows.UI.CommandBars.UICommand("cmdItems")
        Me.cmdItemsAdd = New Janus.Windows.UI.CommandBars.UICommand("cmdItemsAdd")
        Me.cmdItemsEdit = New Janus.Windows.UI.CommandBars.UICommand("cmdItemsEdit")
        Me.cmdItemsDelete = New Janus.Windows.UI.CommandBars.UICommand("cmdItemsDelete")
        Me.cmdItemsFilter = New Janus.Windows.UI.CommandBars.UICommand("cmdItemsFilter")
        Me.cmdItemsFilterText = New Janus.Windows.UI.CommandBars.UICommand("cmdItemsFilterText")
        Me.cmdItemsFilterValue = New Janus.Windows.UI.CommandBars.UICommand("cmdItemsFilterValue")
        Me.lblSelectPriceLevel = New Janus.Windows.UI.CommandBars.UICommand("lblSelectPriceLevel")
        Me.cmbPriceLevels = New Janus.Windows.UI.CommandBars.UICommand("cmbPriceLevels")
        Me.cmdExport = New Janus.Windows.UI.CommandBars.UICommand("cmdExport")
        Me.LeftRebar2 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.RightRebar2 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.lblSelectPriceLevel1 = New Janus.Windows.UI.CommandBars.UICommand("lblSelectPriceLevel")
        Me.cmbPriceLevels1 = New Janus.Windows.UI.CommandBars.UICommand("cmbPriceLevels")
        Me.uiButtonsPanel = New Janus.Windows.UI.Dock.UIPanel
        Me.uiButtonsPanelContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.btnCancel = New Janus.Windows.EditControls.UIButton
        Me.btnOK = New Janus.Windows.EditControls.UIButton
        CType(Me.gridGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiMainPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiMainPanel.SuspendLayout()
        CType(Me.uiManagePanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiManagePanel.SuspendLayout()
        CType(Me.uiGroupsPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiGroupsPanel.SuspendLayout()
        Me.uiGroupsPanelContainer.SuspendLayout()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar1.SuspendLayout()
        CType(Me.cbGroupsFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmngGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiItemsPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiItemsPanel.SuspendLayout()
        Me.uiItemsPanelContainer.SuspendLayout()
        CType(Me.gridItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar2.SuspendLayout()
        CType(Me.cbPriceLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmngItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbItemsFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiButtonsPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiButtonsPanel.SuspendLayout()
        Me.uiButtonsPanelContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'gridGroups
        '
        Me.gridGroups.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.True
        Me.gridGroups.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        Me.gridGroups.AutoEdit = True
        Me.gridGroups.ColumnAutoResize = True
        Me.gridGroups.ColumnHeaders = Janus.Windows.GridEX.InheritableBoolean.False
        GridEXLayout1.Instance = resources.GetObject("gridGroups_DesignTimeLayout_Reference_0.Instance")
        gridGroups_DesignTimeLayout.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEXLayout1})
        gridGroups_DesignTimeLayout.LayoutString = resources.GetString("gridGroups_DesignTimeLayout.LayoutString")
        Me.gridGroups.DesignTimeLayout = gridGroups_DesignTimeLayout
        Me.gridGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.gridGroups.GridLines = Janus.Windows.GridEX.GridLines.Vertical
        Me.gridGroups.GroupByBoxVisible = False
        Me.gridGroups.HideSelection = Janus.Windows.GridEX.HideSelection.HideInactive
        Me.gridGroups.Location = New System.Drawing.Point(0, 56)
        Me.gridGroups.Name = "gridGroups"
        Me.gridGroups.Size = New System.Drawing.Size(242, 328)
        Me.gridGroups.TabIndex = 0
        '
        'UiPanelManager1
        '
        Me.UiPanelManager1.ContainerControl = Me
        Me.UiPanelManager1.SettingsKey = "manageProductsPanelManager"
        Me.UiPanelManager1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'uiMainPanel
        '
        Me.uiMainPanel.Id = New System.Guid("5b89f392-5a92-42bc-aaef-6a824138c240")
        Me.uiMainPanel.StaticGroup = True
        '
        'uiManagePanel
        '
        Me.uiManagePanel.Id = New System.Guid("324408b2-7835-4b2a-a173-fb4b9e48719f")
        Me.uiManagePanel.StaticGroup = True
        Me.uiGroupsPanel.Id = New System.Guid("176038dc-a521-45a9-9212-b92ad124376d")
        Me.uiManagePanel.Panels.Add(Me.uiGroupsPanel)
        Me.uiItemsPanel.Id = New System.Guid("60169a94-60c8-4a30-862a-eab4d7916090")
        Me.uiManagePanel.Panels.Add(Me.uiItemsPanel)
        Me.uiMainPanel.Panels.Add(Me.uiManagePanel)
        Me.uiButtonsPanel.Id = New System.Guid("34873c1e-035e-4c8e-9083-2d739781468c")
        Me.uiMainPanel.Panels.Add(Me.uiButtonsPanel)
        Me.UiPanelManager1.Panels.Add(Me.uiMainPanel)
        Me.UiPanelManager1.BeginPanelInfo()
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("5b89f392-5a92-42bc-aaef-6a824138c240"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(958, 452), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("324408b2-7835-4b2a-a173-fb4b9e48719f"), New System.Guid("5b89f392-5a92-42bc-aaef-6a824138c240"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, 408, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("176038dc-a521-45a9-9212-b92ad124376d"), New System.Guid("324408b2-7835-4b2a-a173-fb4b9e48719f"), 193, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("60169a94-60c8-4a30-862a-eab4d7916090"), New System.Guid("324408b2-7835-4b2a-a173-fb4b9e48719f"), 562, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("34873c1e-035e-4c8e-9083-2d739781468c"), New System.Guid("5b89f392-5a92-42bc-aaef-6a824138c240"), 40, True)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("5b89f392-5a92-42bc-aaef-6a824138c240"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(184, 184), New System.Drawing.Size(200, 200), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("f38f1531-6989-4aa4-9e50-c87bb76297f5"), New System.Guid("5b89f392-5a92-42bc-aaef-6a824138c240"), 313, False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("09c8b6f3-e41b-495e-8adc-eca3d96f826b"), New System.Guid("5b89f392-5a92-42bc-aaef-6a824138c240"), 313, False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("324408b2-7835-4b2a-a173-fb4b9e48719f"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("176038dc-a521-45a9-9212-b92ad124376d"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("60169a94-60c8-4a30-862a-eab4d7916090"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("34873c1e-035e-4c8e-9083-2d739781468c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.EndPanelInfo()
        '
        'uiMainPanel
        '
        Me.uiMainPanel.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiMainPanel.FloatingLocation = New System.Drawing.Point(184, 184)
        Me.uiMainPanel.Location = New System.Drawing.Point(3, 3)
        Me.uiMainPanel.Name = "uiMainPanel"
        Me.uiMainPanel.Size = New System.Drawing.Size(958, 452)
        Me.uiMainPanel.TabIndex = 4
        Me.uiMainPanel.Text = "Main"
        '
        'uiManagePanel
        '
        Me.uiManagePanel.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiManagePanel.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles
        Me.uiManagePanel.Location = New System.Drawing.Point(0, 0)
        Me.uiManagePanel.Name = "uiManagePanel"
        Me.uiManagePanel.Size = New System.Drawing.Size(958, 408)
        Me.uiManagePanel.TabIndex = 4
        Me.uiManagePanel.Text = "Manage"
        '
        'uiGroupsPanel
        '
        Me.uiGroupsPanel.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiGroupsPanel.InnerContainer = Me.uiGroupsPanelContainer
        Me.uiGroupsPanel.Location = New System.Drawing.Point(0, 22)
        Me.uiGroupsPanel.Name = "uiGroupsPanel"
        Me.uiGroupsPanel.Size = New System.Drawing.Size(244, 386)
        Me.uiGroupsPanel.TabIndex = 4
        Me.uiGroupsPanel.Text = "Groups"
        '
        'uiGroupsPanelContainer
        '
        Me.uiGroupsPanelContainer.Controls.Add(Me.gridGroups)
        Me.uiGroupsPanelContainer.Controls.Add(Me.TopRebar1)
        Me.uiGroupsPanelContainer.Location = New System.Drawing.Point(1, 1)
        Me.uiGroupsPanelContainer.Name = "uiGroupsPanelContainer"
        Me.uiGroupsPanelContainer.Size = New System.Drawing.Size(242, 384)
        Me.uiGroupsPanelContainer.TabIndex = 0
        '
        'TopRebar1
        '
        Me.TopRebar1.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.cbGroups, Me.cbGroupsFilter})
        Me.TopRebar1.CommandManager = Me.cmngGroups
        Me.TopRebar1.Controls.Add(Me.cbGroups)
        Me.TopRebar1.Controls.Add(Me.cbGroupsFilter)
        Me.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New System.Drawing.Size(242, 56)
        '
        'cbGroupsFilter
        '
        Me.cbGroupsFilter.CommandManager = Me.cmngGroups
        Me.cbGroupsFilter.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdGroupsFilterText1, Me.cmdGroupsFilterValue1})
        Me.cbGroupsFilter.FullRow = True
        Me.cbGroupsFilter.Key = "cbGroupsFilter"
        Me.cbGroupsFilter.Location = New System.Drawing.Point(0, 28)
        Me.cbGroupsFilter.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.cbGroupsFilter.Name = "cbGroupsFilter"
        Me.cbGroupsFilter.RowIndex = 1
        Me.cbGroupsFilter.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.cbGroupsFilter.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.cbGroupsFilter.Size = New System.Drawing.Size(242, 28)
        Me.cbGroupsFilter.Text = "Filter"
        Me.cbGroupsFilter.Visible = False
        '
        'cmngGroups
        '
        Me.cmngGroups.BottomRebar = Me.BottomRebar1
        Me.cmngGroups.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.cbGroups, Me.cbGroupsFilter})
        Me.cmngGroups.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdGroupsAdd, Me.cmdGroupsDelete, Me.cmdGroups, Me.cmdGroupsFilterText, Me.cmdGroupsFilterValue, Me.cmdGroupsFilter, Me.cmdGroupsAddSub, Me.cmdGroupsEdit})
        Me.cmngGroups.ContainerControl = Me.uiGroupsPanelContainer
        Me.cmngGroups.ContextMenus.AddRange(New Janus.Windows.UI.CommandBars.UIContextMenu() {Me.cmGroups})
        Me.cmngGroups.Id = New System.Guid("f2347438-1a52-4503-8a03-968dc68df1db")
        Me.cmngGroups.ImageList = Me.ImageList1
        Me.cmngGroups.LeftRebar = Me.LeftRebar1
        Me.cmngGroups.RightRebar = Me.RightRebar1
        Me.cmngGroups.ShowToolTipOnMenus = True
        Me.cmngGroups.TopRebar = Me.TopRebar1
        Me.cmngGroups.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.cmngGroups
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(0, 0)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'cbGroups
        '
        Me.cbGroups.CommandManager = Me.cmngGroups
        Me.cbGroups.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdGroups1, Me.cmdGroupsDelete1, Me.cmdGroupsEdit1, Me.cmdGroupsAddSub1, Me.cmdGroupsAdd1, Me.Separator2, Me.cmdGroupsFilter1, Me.Separator1})
        Me.cbGroups.FullRow = True
        Me.cbGroups.Key = "cbGroups"
        Me.cbGroups.Location = New System.Drawing.Point(0, 0)
        Me.cbGroups.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.cbGroups.Name = "cbGroups"
        Me.cbGroups.RowIndex = 0
        Me.cbGroups.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.cbGroups.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.cbGroups.ShowToolTips = Janus.Windows.UI.InheritableBoolean.True
        Me.cbGroups.Size = New System.Drawing.Size(242, 28)
        Me.cbGroups.Text = "Groups"
        '
        'cmdGroups1
        '
        Me.cmdGroups1.Key = "cmdGroups"
        Me.cmdGroups1.Name = "cmdGroups1"
        '
        'cmdGroupsDelete1
        '
        Me.cmdGroupsDelete1.Key = "cmdGroupsDelete"
        Me.cmdGroupsDelete1.Name = "cmdGroupsDelete1"
        '
        'cmdGroupsEdit1
        '
        Me.cmdGroupsEdit1.Key = "cmdGroupsEdit"
        Me.cmdGroupsEdit1.Name = "cmdGroupsEdit1"
        '
        'cmdGroupsAddSub1
        '
        Me.cmdGroupsAddSub1.Key = "cmdGroupsAddSub"
        Me.cmdGroupsAddSub1.Name = "cmdGroupsAddSub1"
        '
        'cmdGroupsAdd1
        '
        Me.cmdGroupsAdd1.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.cmdGroupsAdd1.Key = "cmdGroupsAdd"
        Me.cmdGroupsAdd1.Name = "cmdGroupsAdd1"
        '
        'Separator2
        '
        Me.Separator2.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.Separator2.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator2.Key = "Separator"
        Me.Separator2.Name = "Separator2"
        '
        'cmdGroupsFilter1
        '
        Me.cmdGroupsFilter1.Key = "cmdGroupsFilter"
        Me.cmdGroupsFilter1.Name = "cmdGroupsFilter1"
        '
        'Separator1
        '
        Me.Separator1.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.Separator1.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator1.Key = "Separator"
        Me.Separator1.Name = "Separator1"
        '
        'cmdGroupsAdd
        '
        Me.cmdGroupsAdd.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdGroupsAdd.ImageIndex = 4
        Me.cmdGroupsAdd.Key = "cmdGroupsAdd"
        Me.cmdGroupsAdd.Name = "cmdGroupsAdd"
        Me.cmdGroupsAdd.Text = "Add Group"
        Me.cmdGroupsAdd.ToolTipText = "Add Group"
        '
        'cmdGroupsDelete
        '
        Me.cmdGroupsDelete.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.cmdGroupsDelete.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdGroupsDelete.Enabled = Janus.Windows.UI.InheritableBoolean.False
        Me.cmdGroupsDelete.ImageIndex = 5
        Me.cmdGroupsDelete.Key = "cmdGroupsDelete"
        Me.cmdGroupsDelete.Name = "cmdGroupsDelete"
        Me.cmdGroupsDelete.Text = "Delete Group"
        Me.cmdGroupsDelete.ToolTipText = "Delete Group"
        '
        'cmdGroups
        '
        Me.cmdGroups.CommandType = Janus.Windows.UI.CommandBars.CommandType.Text
        Me.cmdGroups.Key = "cmdGroups"
        Me.cmdGroups.Name = "cmdGroups"
        Me.cmdGroups.StateStyles.FormatStyle.FontBold = Janus.Windows.UI.TriState.True
        Me.cmdGroups.Text = "Groups:"
        '
        'cmdGroupsFilterText
        '
        Me.cmdGroupsFilterText.CommandType = Janus.Windows.UI.CommandBars.CommandType.Text
        Me.cmdGroupsFilterText.Key = "cmdGroupsFilterText"
        Me.cmdGroupsFilterText.Name = "cmdGroupsFilterText"
        Me.cmdGroupsFilterText.Text = "Filter:"
        '
        'cmdGroupsFilterValue
        '
        Me.cmdGroupsFilterValue.CommandType = Janus.Windows.UI.CommandBars.CommandType.TextBox
        Me.cmdGroupsFilterValue.ControlValue = ""
        Me.cmdGroupsFilterValue.IsEditableControl = Janus.Windows.UI.InheritableBoolean.True
        Me.cmdGroupsFilterValue.Key = "cmdGroupsFilterValue"
        Me.cmdGroupsFilterValue.Name = "cmdGroupsFilterValue"
        '
        'cmdGroupsFilter
        '
        Me.cmdGroupsFilter.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.cmdGroupsFilter.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdGroupsFilter.ImageIndex = 2
        Me.cmdGroupsFilter.Key = "cmdGroupsFilter"
        Me.cmdGroupsFilter.Name = "cmdGroupsFilter"
        Me.cmdGroupsFilter.Text = "Group Filter"
        Me.cmdGroupsFilter.ToolTipText = "Group Filter"
        '
        'cmdGroupsAddSub
        '
        Me.cmdGroupsAddSub.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.cmdGroupsAddSub.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdGroupsAddSub.Enabled = Janus.Windows.UI.InheritableBoolean.False
        Me.cmdGroupsAddSub.ImageIndex = 7
        Me.cmdGroupsAddSub.Key = "cmdGroupsAddSub"
        Me.cmdGroupsAddSub.Name = "cmdGroupsAddSub"
        Me.cmdGroupsAddSub.Text = "Add Sub Group"
        Me.cmdGroupsAddSub.ToolTipText = "Add Sub Group"
        '
        'cmdGroupsEdit
        '
        Me.cmdGroupsEdit.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.cmdGroupsEdit.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdGroupsEdit.Enabled = Janus.Windows.UI.InheritableBoolean.False
        Me.cmdGroupsEdit.ImageIndex = 6
        Me.cmdGroupsEdit.Key = "cmdGroupsEdit"
        Me.cmdGroupsEdit.Name = "cmdGroupsEdit"
        Me.cmdGroupsEdit.Text = "Rename Group"
        Me.cmdGroupsEdit.ToolTipText = "Rename Group"
        '
        'cmGroups
        '
        Me.cmGroups.CommandManager = Me.cmngGroups
        Me.cmGroups.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdGroupsAdd2, Me.cmdGroupsAddSub2, Me.cmdGroupsEdit2, Me.cmdGroupsDelete2})
        Me.cmGroups.Key = "cmGroups"
        '
        'cmdGroupsAdd2
        '
        Me.cmdGroupsAdd2.Key = "cmdGroupsAdd"
        Me.cmdGroupsAdd2.Name = "cmdGroupsAdd2"
        '
        'cmdGroupsAddSub2
        '
        Me.cmdGroupsAddSub2.Key = "cmdGroupsAddSub"
        Me.cmdGroupsAddSub2.Name = "cmdGroupsAddSub2"
        '
        'cmdGroupsEdit2
        '
        Me.cmdGroupsEdit2.Key = "cmdGroupsEdit"
        Me.cmdGroupsEdit2.Name = "cmdGroupsEdit2"
        '
        'cmdGroupsDelete2
        '
        Me.cmdGroupsDelete2.Key = "cmdGroupsDelete"
        Me.cmdGroupsDelete2.Name = "cmdGroupsDelete2"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "add16.ico")
        Me.ImageList1.Images.SetKeyName(1, "delete16.ico")
        Me.ImageList1.Images.SetKeyName(2, "funnel16.ico")
        Me.ImageList1.Images.SetKeyName(3, "pencil16.ico")
        Me.ImageList1.Images.SetKeyName(4, "folder_add.png")
        Me.ImageList1.Images.SetKeyName(5, "folder_delete.png")
        Me.ImageList1.Images.SetKeyName(6, "folder_edit.png")
        Me.ImageList1.Images.SetKeyName(7, "folders_add.ico")
        '
        'LeftRebar1
        '
        Me.LeftRebar1.CommandManager = Me.cmngGroups
        Me.LeftRebar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftRebar1.Location = New System.Drawing.Point(0, 0)
        Me.LeftRebar1.Name = "LeftRebar1"
        Me.LeftRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'RightRebar1
        '
        Me.RightRebar1.CommandManager = Me.cmngGroups
        Me.RightRebar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.RightRebar1.Location = New System.Drawing.Point(0, 0)
        Me.RightRebar1.Name = "RightRebar1"
        Me.RightRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'cmdGroupsFilterText1
        '
        Me.cmdGroupsFilterText1.Key = "cmdGroupsFilterText"
        Me.cmdGroupsFilterText1.Name = "cmdGroupsFilterText1"
        '
        'cmdGroupsFilterValue1
        '
        Me.cmdGroupsFilterValue1.ControlValue = ""
        Me.cmdGroupsFilterValue1.ControlWidth = 142
        Me.cmdGroupsFilterValue1.Key = "cmdGroupsFilterValue"
        Me.cmdGroupsFilterValue1.Name = "cmdGroupsFilterValue1"
        '
        'uiItemsPanel
        '
        Me.uiItemsPanel.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiItemsPanel.InnerContainer = Me.uiItemsPanelContainer
        Me.uiItemsPanel.Location = New System.Drawing.Point(248, 22)
        Me.uiItemsPanel.Name = "uiItemsPanel"
        Me.uiItemsPanel.Size = New System.Drawing.Size(710, 386)
        Me.uiItemsPanel.TabIndex = 4
        Me.uiItemsPanel.Text = "Products & Services"
        '
        'uiItemsPanelContainer
        '
        Me.uiItemsPanelContainer.Controls.Add(Me.gridItems)
        Me.uiItemsPanelContainer.Controls.Add(Me.TopRebar2)
        Me.uiItemsPanelContainer.Location = New System.Drawing.Point(1, 1)
        Me.uiItemsPanelContainer.Name = "uiItemsPanelContainer"
        Me.uiItemsPanelContainer.Size = New System.Drawing.Size(708, 384)
        Me.uiItemsPanelContainer.TabIndex = 0
        '
        'gridItems
        '
        Me.gridItems.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.True
        Me.gridItems.ColumnAutoResize = True
        gridItems_DesignTimeLayout.LayoutString = resources.GetString("gridItems_DesignTimeLayout.LayoutString")
        Me.gridItems.DesignTimeLayout = gridItems_DesignTimeLayout
        Me.gridItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridItems.DynamicFiltering = True
        Me.gridItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.gridItems.GroupByBoxVisible = False
        Me.gridItems.Location = New System.Drawing.Point(0, 84)
        Me.gridItems.Name = "gridItems"
        Me.gridItems.Size = New System.Drawing.Size(708, 300)
        Me.gridItems.TabIndex = 1
        Me.gridItems.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'TopRebar2
        '
        Me.TopRebar2.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.cbItems, Me.cbItemsFilter, Me.cbPriceLevel})
        Me.TopRebar2.CommandManager = Me.cmngItems
        Me.TopRebar2.Controls.Add(Me.cbItems)
        Me.TopRebar2.Controls.Add(Me.cbItemsFilter)
        Me.TopRebar2.Controls.Add(Me.cbPriceLevel)
        Me.TopRebar2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar2.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar2.Name = "TopRebar2"
        Me.TopRebar2.Size = New System.Drawing.Size(708, 84)
        '
        'cbPriceLevel
        '
        Me.cbPriceLevel.CommandManager = Me.cmngItems
        Me.cbPriceLevel.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.lblSelectPriceLevel1, Me.cmbPriceLevels1})
        Me.cbPriceLevel.FullRow = True
        Me.cbPriceLevel.Key = "cbPriceLevel"
        Me.cbPriceLevel.Location = New System.Drawing.Point(0, 56)
        Me.cbPriceLevel.Name = "cbPriceLevel"
        Me.cbPriceLevel.RowIndex = 2
        Me.cbPriceLevel.Size = New System.Drawing.Size(708, 28)
        Me.cbPriceLevel.Text = "Price Level"
        Me.cbPriceLevel.Visible = False
        '
        'cmngItems
        '
        Me.cmngItems.BottomRebar = Me.BottomRebar2
        Me.cmngItems.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.cbItems, Me.cbItemsFilter, Me.cbPriceLevel})
        Me.cmngItems.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdItems, Me.cmdItemsAdd, Me.cmdItemsEdit, Me.cmdItemsDelete, Me.cmdItemsFilter, Me.cmdItemsFilterText, Me.cmdItemsFilterValue, Me.lblSelectPriceLevel, Me.cmbPriceLevels, Me.cmdExport})
        Me.cmngItems.ContainerControl = Me.uiItemsPanelContainer
        Me.cmngItems.Id = New System.Guid("1ba959c4-a7e6-4e96-85e4-64214eadc805")
        Me.cmngItems.ImageList = Me.ImageList1
        Me.cmngItems.LeftRebar = Me.LeftRebar2
        Me.cmngItems.RightRebar = Me.RightRebar2
        Me.cmngItems.TopRebar = Me.TopRebar2
        Me.cmngItems.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'BottomRebar2
        '
        Me.BottomRebar2.CommandManager = Me.cmngItems
        Me.BottomRebar2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar2.Location = New System.Drawing.Point(0, 406)
        Me.BottomRebar2.Name = "BottomRebar2"
        Me.BottomRebar2.Size = New System.Drawing.Size(447, 0)
        '
        'cbItems
        '
        Me.cbItems.CommandManager = Me.cmngItems
        Me.cbItems.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdItems1, Me.cmdItemsDelete1, Me.cmdItemsEdit1, Me.cmdItemsAdd1, Me.Separator3, Me.cmdItemsFilter1, Me.Separator4, Me.cmdExport1})
        Me.cbItems.FullRow = True
        Me.cbItems.Key = "cbItems"
        Me.cbItems.Location = New System.Drawing.Point(0, 0)
        Me.cbItems.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.cbItems.Name = "cbItems"
        Me.cbItems.RowIndex = 0
        Me.cbItems.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.cbItems.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.cbItems.Size = New System.Drawing.Size(708, 28)
        Me.cbItems.Text = "Products & Services"
        '
        'cmdItems1
        '
        Me.cmdItems1.Key = "cmdItems"
        Me.cmdItems1.Name = "cmdItems1"
        '
        'cmdItemsDelete1
        '
        Me.cmdItemsDelete1.Key = "cmdItemsDelete"
        Me.cmdItemsDelete1.Name = "cmdItemsDelete1"
        '
        'cmdItemsEdit1
        '
        Me.cmdItemsEdit1.Key = "cmdItemsEdit"
        Me.cmdItemsEdit1.Name = "cmdItemsEdit1"
        '
        'cmdItemsAdd1
        '
        Me.cmdItemsAdd1.Key = "cmdItemsAdd"
        Me.cmdItemsAdd1.Name = "cmdItemsAdd1"
        '
        'Separator3
        '
        Me.Separator3.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.Separator3.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator3.Key = "Separator"
        Me.Separator3.Name = "Separator3"
        '
        'cmdItemsFilter1
        '
        Me.cmdItemsFilter1.Checked = Janus.Windows.UI.InheritableBoolean.False
        Me.cmdItemsFilter1.Key = "cmdItemsFilter"
        Me.cmdItemsFilter1.Name = "cmdItemsFilter1"
        '
        'Separator4
        '
        Me.Separator4.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.Separator4.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator4.Key = "Separator"
        Me.Separator4.Name = "Separator4"
        '
        'cmdExport1
        '
        Me.cmdExport1.Key = "cmdExport"
        Me.cmdExport1.Name = "cmdExport1"
        '
        'cbItemsFilter
        '
        Me.cbItemsFilter.CommandManager = Me.cmngItems
        Me.cbItemsFilter.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdItemsFilterText1, Me.cmdItemsFilterValue1})
        Me.cbItemsFilter.FullRow = True
        Me.cbItemsFilter.Key = "cbItemsFilter"
        Me.cbItemsFilter.Location = New System.Drawing.Point(0, 28)
        Me.cbItemsFilter.LockCommandBar = Janus.Windows.UI.InheritableBoolean.True
        Me.cbItemsFilter.Name = "cbItemsFilter"
        Me.cbItemsFilter.RowIndex = 1
        Me.cbItemsFilter.ShowAddRemoveButton = Janus.Windows.UI.InheritableBoolean.False
        Me.cbItemsFilter.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.False
        Me.cbItemsFilter.Size = New System.Drawing.Size(708, 28)
        Me.cbItemsFilter.Text = "Filter"
        Me.cbItemsFilter.Visible = False
        '
        'cmdItemsFilterText1
        '
        Me.cmdItemsFilterText1.Key = "cmdItemsFilterText"
        Me.cmdItemsFilterText1.Name = "cmdItemsFilterText1"
        '
        'cmdItemsFilterValue1
        '
        Me.cmdItemsFilterValue1.ControlValue = ""
        Me.cmdItemsFilterValue1.ControlWidth = 405
        Me.cmdItemsFilterValue1.Key = "cmdItemsFilterValue"
        Me.cmdItemsFilterValue1.Name = "cmdItemsFilterValue1"
        '
        'cmdItems
        '
        Me.cmdItems.CommandType = Janus.Windows.UI.CommandBars.CommandType.Text
        Me.cmdItems.Key = "cmdItems"
        Me.cmdItems.Name = "cmdItems"
        Me.cmdItems.StateStyles.FormatStyle.FontBold = Janus.Windows.UI.TriState.True
        Me.cmdItems.Text = "Products && Services:"
        '
        'cmdItemsAdd
        '
        Me.cmdItemsAdd.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.cmdItemsAdd.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdItemsAdd.Enabled = Janus.Windows.UI.InheritableBoolean.False
        Me.cmdItemsAdd.ImageIndex = 0
        Me.cmdItemsAdd.Key = "cmdItemsAdd"
        Me.cmdItemsAdd.Name = "cmdItemsAdd"
        Me.cmdItemsAdd.Text = "Add Product or Service"
        Me.cmdItemsAdd.ToolTipText = "Add Product or Service"
        '
        'cmdItemsEdit
        '
        Me.cmdItemsEdit.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.cmdItemsEdit.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdItemsEdit.Enabled = Janus.Windows.UI.InheritableBoolean.False
        Me.cmdItemsEdit.ImageIndex = 3
        Me.cmdItemsEdit.Key = "cmdItemsEdit"
        Me.cmdItemsEdit.Name = "cmdItemsEdit"
        Me.cmdItemsEdit.Text = "Edit Product or Service"
        '
        'cmdItemsDelete
        '
        Me.cmdItemsDelete.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.cmdItemsDelete.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdItemsDelete.Enabled = Janus.Windows.UI.InheritableBoolean.False
        Me.cmdItemsDelete.ImageIndex = 1
        Me.cmdItemsDelete.Key = "cmdItemsDelete"
        Me.cmdItemsDelete.Name = "cmdItemsDelete"
        Me.cmdItemsDelete.Text = "Delete Product or Service"
        Me.cmdItemsDelete.ToolTipText = "Delete Product or Service"
        '
        'cmdItemsFilter
        '
        Me.cmdItemsFilter.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.cmdItemsFilter.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdItemsFilter.ImageIndex = 2
        Me.cmdItemsFilter.Key = "cmdItemsFilter"
        Me.cmdItemsFilter.Name = "cmdItemsFilter"
        Me.cmdItemsFilter.Text = "Products & Services Filter"
        '
        'cmdItemsFilterText
        '
        Me.cmdItemsFilterText.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Near
        Me.cmdItemsFilterText.CommandType = Janus.Windows.UI.CommandBars.CommandType.Text
        Me.cmdItemsFilterText.Key = "cmdItemsFilterText"
        Me.cmdItemsFilterText.Name = "cmdItemsFilterText"
        Me.cmdItemsFilterText.Text = "Filter:"
        '
        'cmdItemsFilterValue
        '
        Me.cmdItemsFilterValue.CommandType = Janus.Windows.UI.CommandBars.CommandType.TextBox
        Me.cmdItemsFilterValue.ControlValue = ""
        Me.cmdItemsFilterValue.ControlWidth = 405
        Me.cmdItemsFilterValue.IsEditableControl = Janus.Windows.UI.InheritableBoolean.True
        Me.cmdItemsFilterValue.Key = "cmdItemsFilterValue"
        Me.cmdItemsFilterValue.Name = "cmdItemsFilterValue"
        '
        'lblSelectPriceLevel
        '
        Me.lblSelectPriceLevel.CommandType = Janus.Windows.UI.CommandBars.CommandType.Text
        Me.lblSelectPriceLevel.Key = "lblSelectPriceLevel"
        Me.lblSelectPriceLevel.Name = "lblSelectPriceLevel"
        Me.lblSelectPriceLevel.Text = "Price Level:"
        '
        'cmbPriceLevels
        '
        Me.cmbPriceLevels.CommandType = Janus.Windows.UI.CommandBars.CommandType.Combo
        Me.cmbPriceLevels.IsEditableControl = Janus.Windows.UI.InheritableBoolean.True
        Me.cmbPriceLevels.Key = "cmbPriceLevels"
        Me.cmbPriceLevels.Name = "cmbPriceLevels"
        '
        'cmdExport
        '
        Me.cmdExport.Key = "cmdExport"
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Text = "Export"
        '
        'LeftRebar2
        '
        Me.LeftRebar2.CommandManager = Me.cmngItems
        Me.LeftRebar2.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftRebar2.Location = New System.Drawing.Point(0, 56)
        Me.LeftRebar2.Name = "LeftRebar2"
        Me.LeftRebar2.Size = New System.Drawing.Size(0, 350)
        '
        'RightRebar2
        '
        Me.RightRebar2.CommandManager = Me.cmngItems
        Me.RightRebar2.Dock = System.Windows.Forms.DockStyle.Right
        Me.RightRebar2.Location = New System.Drawing.Point(447, 56)
        Me.RightRebar2.Name = "RightRebar2"
        Me.RightRebar2.Size = New System.Drawing.Size(0, 350)
        '
        'lblSelectPriceLevel1
        '
        Me.lblSelectPriceLevel1.Key = "lblSelectPriceLevel"
        Me.lblSelectPriceLevel1.Name = "lblSelectPriceLevel1"
        '
        'cmbPriceLevels1
        '
        Me.cmbPriceLevels1.Key = "cmbPriceLevels"
        Me.cmbPriceLevels1.Name = "cmbPriceLevels1"
        '
        'uiButtonsPanel
        '
        Me.uiButtonsPanel.AllowResize = Janus.Windows.UI.InheritableBoolean.False
        Me.uiButtonsPanel.CaptionVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiButtonsPanel.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        Me.uiButtonsPanel.InnerAreaStyle = Janus.Windows.UI.Dock.PanelInnerAreaStyle.Office2007CustomText
        Me.uiButtonsPanel.InnerContainer = Me.uiButtonsPanelContainer
        Me.uiButtonsPanel.Location = New System.Drawing.Point(0, 412)
        Me.uiButtonsPanel.MaximumSize = New System.Drawing.Size(-1, 40)
        Me.uiButtonsPanel.Name = "uiButtonsPanel"
        Me.uiButtonsPanel.Size = New System.Drawing.Size(958, 40)
        Me.uiButtonsPanel.TabIndex = 4
        Me.uiButtonsPanel.Text = "Buttons"
        '
        'uiButtonsPanelContainer
        '
        Me.uiButtonsPanelContainer.Controls.Add(Me.btnCancel)
        Me.uiButtonsPanelContainer.Controls.Add(Me.btnOK)
        Me.uiButtonsPanelContainer.Location = New System.Drawing.Point(1, 1)
        Me.uiButtonsPanelContainer.Name = "uiButtonsPanelContainer"
        Me.uiButtonsPanelContainer.Size = New System.Drawing.Size(956, 38)
        Me.uiButtonsPanelContainer.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(868, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(782, 6)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'ManageItemsForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(964, 458)
        Me.Controls.Add(Me.uiMainPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 400)
        Me.Name = "ManageItemsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Manage Products & Services"
        CType(Me.gridGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiMainPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiMainPanel.ResumeLayout(False)
        CType(Me.uiManagePanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiManagePanel.ResumeLayout(False)
        CType(Me.uiGroupsPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiGroupsPanel.ResumeLayout(False)
        Me.uiGroupsPanelContainer.ResumeLayout(False)
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        CType(Me.cbGroupsFilter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmngGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiItemsPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiItemsPanel.ResumeLayout(False)
        Me.uiItemsPanelContainer.ResumeLayout(False)
        CType(Me.gridItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar2.ResumeLayout(False)
        CType(Me.cbPriceLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmngItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbItemsFilter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiButtonsPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiButtonsPanel.ResumeLayout(False)
        Me.uiButtonsPanelContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gridGroups As WellaBex.WinControls.SafeGridEX
    Friend WithEvents UiPanelManager1 As Janus.Windows.UI.Dock.UIPanelManager
    Friend WithEvents uiMainPanel As Janus.Windows.UI.Dock.UIPanelGroup
    Friend WithEvents uiManagePanel As Janus.Windows.UI.Dock.UIPanelGroup
    Friend WithEvents uiButtonsPanel As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiButtonsPanelContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uiGroupsPanel As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiGroupsPanelContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uiItemsPanel As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiItemsPanelContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents gridItems As WellaBex.WinControls.SafeGridEX
    Friend WithEvents cmngGroups As Janus.Windows.UI.CommandBars.UICommandManager
    Friend WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents cbGroups As Janus.Windows.UI.CommandBars.UICommandBar
    Friend WithEvents cmdGroups As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroups1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents TopRebar2 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents cbItems As Janus.Windows.UI.CommandBars.UICommandBar
    Friend WithEvents cmngItems As Janus.Windows.UI.CommandBars.UICommandManager
    Friend WithEvents BottomRebar2 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents cmdItems As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdItemsAdd As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents LeftRebar2 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar2 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents cmdItems1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdItemsAdd1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdItemsDelete As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdItemsDelete1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cbGroupsFilter As Janus.Windows.UI.CommandBars.UICommandBar
    Friend WithEvents Separator2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdItemsFilter As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator3 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdItemsFilter1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator4 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents btnOK As Janus.Windows.EditControls.UIButton
    Protected WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdItemsFilterText As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdItemsFilterValue As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cbItemsFilter As Janus.Windows.UI.CommandBars.UICommandBar
    Friend WithEvents cmdItemsFilterText1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdItemsFilterValue1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsFilterValue As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsFilter As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsFilter1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsDelete1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsAdd1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsAdd As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsDelete As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsFilterText As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsFilterText1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsFilterValue1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsAddSub As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsEdit As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsEdit1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsAddSub1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmGroups As Janus.Windows.UI.CommandBars.UIContextMenu
    Friend WithEvents cmdGroupsAdd2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsAddSub2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsEdit2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdGroupsDelete2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdItemsEdit As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdItemsEdit1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cbPriceLevel As Janus.Windows.UI.CommandBars.UICommandBar
    Friend WithEvents lblSelectPriceLevel1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmbPriceLevels1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents lblSelectPriceLevel As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmbPriceLevels As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExport As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExport1 As Janus.Windows.UI.CommandBars.UICommand
End Class
