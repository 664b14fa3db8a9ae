<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroupBy
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGroupBy))
        Me.UiCommandManager1 = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.UiCommandBar1 = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.cmdTableList1 = New Janus.Windows.UI.CommandBars.UICommand("cmdTableList")
        Me.cmdNew1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNew")
        Me.cmdRemove1 = New Janus.Windows.UI.CommandBars.UICommand("cmdRemove")
        Me.cmdMoveUp1 = New Janus.Windows.UI.CommandBars.UICommand("cmdMoveUp")
        Me.cmdMoveDown1 = New Janus.Windows.UI.CommandBars.UICommand("cmdMoveDown")
        Me.cmdExpand1 = New Janus.Windows.UI.CommandBars.UICommand("cmdExpand")
        Me.cmdHierarchicalGroupMode1 = New Janus.Windows.UI.CommandBars.UICommand("cmdHierarchicalGroupMode")
        Me.cmdNew = New Janus.Windows.UI.CommandBars.UICommand("cmdNew")
        Me.cmdNewSimpleGroup1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewSimpleGroup")
        Me.cmdCompositeColumnsGroup1 = New Janus.Windows.UI.CommandBars.UICommand("cmdCompositeColumnsGroup")
        Me.cmdNewCustomGroup1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewCustomGroup")
        Me.cmdRemove = New Janus.Windows.UI.CommandBars.UICommand("cmdRemove")
        Me.cmdNewCustomGroup = New Janus.Windows.UI.CommandBars.UICommand("cmdNewCustomGroup")
        Me.cmdTableList = New Janus.Windows.UI.CommandBars.UICommand("cmdTableList")
        Me.cmdNewSimpleGroup = New Janus.Windows.UI.CommandBars.UICommand("cmdNewSimpleGroup")
        Me.cmdCompositeColumnsGroup = New Janus.Windows.UI.CommandBars.UICommand("cmdCompositeColumnsGroup")
        Me.cmdMoveUp = New Janus.Windows.UI.CommandBars.UICommand("cmdMoveUp")
        Me.cmdMoveDown = New Janus.Windows.UI.CommandBars.UICommand("cmdMoveDown")
        Me.cmdExpand = New Janus.Windows.UI.CommandBars.UICommand("cmdExpand")
        Me.cmdHierarchicalGroupMode = New Janus.Windows.UI.CommandBars.UICommand("cmdHierarchicalGroupMode")
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.grdGroupList = New WellaBex.WinControls.SafeGridEX
        Me.UiPanelManager1 = New Janus.Windows.UI.Dock.UIPanelManager(Me.components)
        Me.uiPanel0 = New Janus.Windows.UI.Dock.UIPanel
        Me.uiPanel0Container = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.uiPanel1 = New Janus.Windows.UI.Dock.UIPanel
        Me.uiPanel1Container = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.btnOK = New Janus.Windows.EditControls.UIButton
        Me.btnCancel = New Janus.Windows.EditControls.UIButton
        CType(Me.UiCommandManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar1.SuspendLayout()
        CType(Me.grdGroupList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPanel0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanel0.SuspendLayout()
        Me.uiPanel0Container.SuspendLayout()
        CType(Me.uiPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiCommandManager1
        '
        Me.UiCommandManager1.BottomRebar = Me.BottomRebar1
        Me.UiCommandManager1.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar1})
        Me.UiCommandManager1.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdNew, Me.cmdRemove, Me.cmdNewCustomGroup, Me.cmdTableList, Me.cmdNewSimpleGroup, Me.cmdCompositeColumnsGroup, Me.cmdMoveUp, Me.cmdMoveDown, Me.cmdExpand, Me.cmdHierarchicalGroupMode})
        Me.UiCommandManager1.ContainerControl = Me
        Me.UiCommandManager1.Id = New System.Guid("48b2ef4b-55f7-47df-aa54-e13d23fe4723")
        Me.UiCommandManager1.ImageList = Me.ImageList1
        Me.UiCommandManager1.LeftRebar = Me.LeftRebar1
        Me.UiCommandManager1.LockCommandBars = True
        Me.UiCommandManager1.RightRebar = Me.RightRebar1
        Me.UiCommandManager1.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.[False]
        Me.UiCommandManager1.TopRebar = Me.TopRebar1
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.UiCommandManager1
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(0, 390)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(710, 0)
        '
        'UiCommandBar1
        '
        Me.UiCommandBar1.CommandManager = Me.UiCommandManager1
        Me.UiCommandBar1.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdTableList1, Me.cmdNew1, Me.cmdRemove1, Me.cmdMoveUp1, Me.cmdMoveDown1, Me.cmdExpand1, Me.cmdHierarchicalGroupMode1})
        Me.UiCommandBar1.FullRow = True
        Me.UiCommandBar1.Key = "CommandBar1"
        Me.UiCommandBar1.Location = New System.Drawing.Point(0, 0)
        Me.UiCommandBar1.Name = "UiCommandBar1"
        Me.UiCommandBar1.RowIndex = 0
        Me.UiCommandBar1.Size = New System.Drawing.Size(841, 28)
        Me.UiCommandBar1.Text = "CommandBar1"
        '
        'cmdTableList1
        '
        Me.cmdTableList1.Key = "cmdTableList"
        Me.cmdTableList1.Name = "cmdTableList1"
        '
        'cmdNew1
        '
        Me.cmdNew1.Key = "cmdNew"
        Me.cmdNew1.Name = "cmdNew1"
        '
        'cmdRemove1
        '
        Me.cmdRemove1.Key = "cmdRemove"
        Me.cmdRemove1.Name = "cmdRemove1"
        '
        'cmdMoveUp1
        '
        Me.cmdMoveUp1.Key = "cmdMoveUp"
        Me.cmdMoveUp1.Name = "cmdMoveUp1"
        '
        'cmdMoveDown1
        '
        Me.cmdMoveDown1.Key = "cmdMoveDown"
        Me.cmdMoveDown1.Name = "cmdMoveDown1"
        '
        'cmdExpand1
        '
        Me.cmdExpand1.Key = "cmdExpand"
        Me.cmdExpand1.Name = "cmdExpand1"
        '
        'cmdHierarchicalGroupMode1
        '
        Me.cmdHierarchicalGroupMode1.Key = "cmdHierarchicalGroupMode"
        Me.cmdHierarchicalGroupMode1.Name = "cmdHierarchicalGroupMode1"
        '
        'cmdNew
        '
        Me.cmdNew.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdNewSimpleGroup1, Me.cmdCompositeColumnsGroup1, Me.cmdNewCustomGroup1})
        Me.cmdNew.ImageIndex = 9
        Me.cmdNew.Key = "cmdNew"
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Text = "New Group"
        '
        'cmdNewSimpleGroup1
        '
        Me.cmdNewSimpleGroup1.Key = "cmdNewSimpleGroup"
        Me.cmdNewSimpleGroup1.Name = "cmdNewSimpleGroup1"
        '
        'cmdCompositeColumnsGroup1
        '
        Me.cmdCompositeColumnsGroup1.Key = "cmdCompositeColumnsGroup"
        Me.cmdCompositeColumnsGroup1.Name = "cmdCompositeColumnsGroup1"
        '
        'cmdNewCustomGroup1
        '
        Me.cmdNewCustomGroup1.Key = "cmdNewCustomGroup"
        Me.cmdNewCustomGroup1.Name = "cmdNewCustomGroup1"
        '
        'cmdRemove
        '
        Me.cmdRemove.ImageIndex = 12
        Me.cmdRemove.Key = "cmdRemove"
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Text = "Remove Group"
        '
        'cmdNewCustomGroup
        '
        Me.cmdNewCustomGroup.ImageIndex = 1
        Me.cmdNewCustomGroup.Key = "cmdNewCustomGroup"
        Me.cmdNewCustomGroup.Name = "cmdNewCustomGroup"
        Me.cmdNewCustomGroup.Text = "New Conditional Group"
        '
        'cmdTableList
        '
        Me.cmdTableList.CommandType = Janus.Windows.UI.CommandBars.CommandType.ComboBoxCommand
        Me.cmdTableList.IsEditableControl = Janus.Windows.UI.InheritableBoolean.[True]
        Me.cmdTableList.Key = "cmdTableList"
        Me.cmdTableList.Name = "cmdTableList"
        Me.cmdTableList.ShowTextInContainers = Janus.Windows.UI.InheritableBoolean.[True]
        Me.cmdTableList.Text = "Groups in:"
        '
        'cmdNewSimpleGroup
        '
        Me.cmdNewSimpleGroup.ImageIndex = 3
        Me.cmdNewSimpleGroup.Key = "cmdNewSimpleGroup"
        Me.cmdNewSimpleGroup.Name = "cmdNewSimpleGroup"
        Me.cmdNewSimpleGroup.Text = "New Group By Field"
        '
        'cmdCompositeColumnsGroup
        '
        Me.cmdCompositeColumnsGroup.ImageIndex = 7
        Me.cmdCompositeColumnsGroup.Key = "cmdCompositeColumnsGroup"
        Me.cmdCompositeColumnsGroup.Name = "cmdCompositeColumnsGroup"
        Me.cmdCompositeColumnsGroup.Text = "New Group By Multiple Fields"
        '
        'cmdMoveUp
        '
        Me.cmdMoveUp.ImageIndex = 6
        Me.cmdMoveUp.Key = "cmdMoveUp"
        Me.cmdMoveUp.Name = "cmdMoveUp"
        Me.cmdMoveUp.Text = "Move Up"
        '
        'cmdMoveDown
        '
        Me.cmdMoveDown.ImageIndex = 5
        Me.cmdMoveDown.Key = "cmdMoveDown"
        Me.cmdMoveDown.Name = "cmdMoveDown"
        Me.cmdMoveDown.Text = "Move Down"
        '
        'cmdExpand
        '
        Me.cmdExpand.Checked = Janus.Windows.UI.InheritableBoolean.[True]
        Me.cmdExpand.CommandType = Janus.Windows.UI.CommandBars.CommandType.ToggleButton
        Me.cmdExpand.ImageIndex = 2
        Me.cmdExpand.Key = "cmdExpand"
        Me.cmdExpand.Name = "cmdExpand"
        Me.cmdExpand.Text = "All Expanded"
        '
        'cmdHierarchicalGroupMode
        '
        Me.cmdHierarchicalGroupMode.Alignment = Janus.Windows.UI.CommandBars.CommandAlignment.Far
        Me.cmdHierarchicalGroupMode.CommandType = Janus.Windows.UI.CommandBars.CommandType.ComboBoxCommand
        Me.cmdHierarchicalGroupMode.IsEditableControl = Janus.Windows.UI.InheritableBoolean.[True]
        Me.cmdHierarchicalGroupMode.Key = "cmdHierarchicalGroupMode"
        Me.cmdHierarchicalGroupMode.Name = "cmdHierarchicalGroupMode"
        Me.cmdHierarchicalGroupMode.ShowTextInContainers = Janus.Windows.UI.InheritableBoolean.[True]
        Me.cmdHierarchicalGroupMode.Text = "Group Mode"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        Me.ImageList1.Images.SetKeyName(11, "")
        Me.ImageList1.Images.SetKeyName(12, "")
        '
        'LeftRebar1
        '
        Me.LeftRebar1.CommandManager = Me.UiCommandManager1
        Me.LeftRebar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftRebar1.Location = New System.Drawing.Point(0, 0)
        Me.LeftRebar1.Name = "LeftRebar1"
        Me.LeftRebar1.Size = New System.Drawing.Size(0, 390)
        '
        'RightRebar1
        '
        Me.RightRebar1.CommandManager = Me.UiCommandManager1
        Me.RightRebar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.RightRebar1.Location = New System.Drawing.Point(710, 0)
        Me.RightRebar1.Name = "RightRebar1"
        Me.RightRebar1.Size = New System.Drawing.Size(0, 390)
        '
        'TopRebar1
        '
        Me.TopRebar1.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar1})
        Me.TopRebar1.CommandManager = Me.UiCommandManager1
        Me.TopRebar1.Controls.Add(Me.UiCommandBar1)
        Me.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New System.Drawing.Size(841, 28)
        '
        'grdGroupList
        '
        Me.grdGroupList.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.grdGroupList.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.grdGroupList.ColumnHeaders = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.grdGroupList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdGroupList.GridLines = Janus.Windows.GridEX.GridLines.Vertical
        Me.grdGroupList.GroupByBoxVisible = False
        Me.grdGroupList.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.grdGroupList.ImageList = Me.ImageList1
        Me.grdGroupList.Location = New System.Drawing.Point(0, 0)
        Me.grdGroupList.Name = "grdGroupList"
        Me.grdGroupList.SaveSettings = False
        Me.grdGroupList.Size = New System.Drawing.Size(161, 311)
        Me.grdGroupList.TabIndex = 0
        Me.grdGroupList.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'UiPanelManager1
        '
        Me.UiPanelManager1.ContainerControl = Me
        Me.UiPanelManager1.DefaultPanelSettings.CaptionVisible = False
        Me.UiPanelManager1.PanelPadding.Bottom = 45
        Me.UiPanelManager1.PanelPadding.Left = 4
        Me.UiPanelManager1.PanelPadding.Right = 4
        Me.UiPanelManager1.PanelPadding.Top = 4
        Me.uiPanel0.Id = New System.Guid("3d65b9ea-5b85-478d-b855-d837f98a5649")
        Me.UiPanelManager1.Panels.Add(Me.uiPanel0)
        Me.uiPanel1.Id = New System.Guid("809ccdb1-da44-4be9-8362-3863df05aec2")
        Me.UiPanelManager1.Panels.Add(Me.uiPanel1)
        '
        'Design Time Panel Info
        '
        Me.UiPanelManager1.BeginPanelInfo()
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("3d65b9ea-5b85-478d-b855-d837f98a5649"), Janus.Windows.UI.Dock.PanelDockStyle.Left, New System.Drawing.Size(167, 313), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("809ccdb1-da44-4be9-8362-3863df05aec2"), Janus.Windows.UI.Dock.PanelDockStyle.Fill, New System.Drawing.Size(666, 313), True)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("3d65b9ea-5b85-478d-b855-d837f98a5649"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("809ccdb1-da44-4be9-8362-3863df05aec2"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.EndPanelInfo()
        '
        'uiPanel0
        '
        Me.uiPanel0.InnerContainer = Me.uiPanel0Container
        Me.uiPanel0.Location = New System.Drawing.Point(4, 32)
        Me.uiPanel0.Name = "uiPanel0"
        Me.uiPanel0.Size = New System.Drawing.Size(167, 313)
        Me.uiPanel0.TabIndex = 4
        Me.uiPanel0.Text = "Panel 0"
        '
        'uiPanel0Container
        '
        Me.uiPanel0Container.Controls.Add(Me.grdGroupList)
        Me.uiPanel0Container.Location = New System.Drawing.Point(1, 1)
        Me.uiPanel0Container.Name = "uiPanel0Container"
        Me.uiPanel0Container.Size = New System.Drawing.Size(161, 311)
        Me.uiPanel0Container.TabIndex = 0
        Me.uiPanel0Container.TabStop = False
        '
        'uiPanel1
        '
        Me.uiPanel1.InnerAreaStyle = Janus.Windows.UI.Dock.PanelInnerAreaStyle.ControlContainer
        Me.uiPanel1.InnerContainer = Me.uiPanel1Container
        Me.uiPanel1.Location = New System.Drawing.Point(171, 32)
        Me.uiPanel1.Name = "uiPanel1"
        Me.uiPanel1.Size = New System.Drawing.Size(666, 313)
        Me.uiPanel1.TabIndex = 4
        Me.uiPanel1.Text = "Panel 1"
        '
        'uiPanel1Container
        '
        Me.uiPanel1Container.Location = New System.Drawing.Point(1, 1)
        Me.uiPanel1Container.Name = "uiPanel1Container"
        Me.uiPanel1Container.Size = New System.Drawing.Size(664, 311)
        Me.uiPanel1Container.TabIndex = 0
        Me.uiPanel1Container.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(674, 355)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(755, 355)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'frmGroupBy
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(841, 390)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.uiPanel1)
        Me.Controls.Add(Me.uiPanel0)
        Me.Controls.Add(Me.TopRebar1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGroupBy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Group By..."
        CType(Me.UiCommandManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        CType(Me.grdGroupList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPanel0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanel0.ResumeLayout(False)
        Me.uiPanel0Container.ResumeLayout(False)
        CType(Me.uiPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UiCommandManager1 As Janus.Windows.UI.CommandBars.UICommandManager
    Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents grdGroupList As WellaBex.WinControls.SafeGridEX
    Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents uiPanel1 As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPanel1Container As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uiPanel0 As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPanel0Container As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents UiPanelManager1 As Janus.Windows.UI.Dock.UIPanelManager
    Friend WithEvents UiCommandBar1 As Janus.Windows.UI.CommandBars.UICommandBar
    Friend WithEvents cmdNew1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdRemove1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNew As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdRemove As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewCustomGroup1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewCustomGroup As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents btnOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdTableList1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdTableList As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewSimpleGroup1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewSimpleGroup As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdCompositeColumnsGroup As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdCompositeColumnsGroup1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMoveUp1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMoveDown1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMoveUp As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMoveDown As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExpand1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExpand As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdHierarchicalGroupMode1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdHierarchicalGroupMode As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

End Class
