<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseReportForm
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
        Me.components = New System.ComponentModel.Container()
        Dim GridEX_Layout_0 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX_Layout_1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX_Layout_2 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX_Layout_3 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX_Layout_4 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Existing Reports", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"ActivityListReport"}, 0, System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!))
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"Sample Report"}, 0, System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Microsoft Sans Serif", 8.25!))
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BaseReportForm))
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.lvImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Wizard1 = New Wizard()
        Me.wpFirstStep = New WizardPage()
        Me.labelStep1 = New System.Windows.Forms.Label()
        Me.btnRefresh = New Janus.Windows.EditControls.UIButton()
        Me.gbData = New Janus.Windows.EditControls.UIGroupBox()
        Me.gbGrid = New Janus.Windows.EditControls.UIGroupBox()
        Me.GridEX = New WellaBex.WinControls.SafeGridEX()
        Me.filterEditor = New Janus.Windows.FilterEditor.FilterEditor()
        Me.wpSecondStep = New WizardPage()
        Me.gbSecondStep = New Janus.Windows.EditControls.UIGroupBox()
        Me.btnPrintReport = New Janus.Windows.EditControls.UIButton()
        Me.btnEditReport = New Janus.Windows.EditControls.UIButton()
        Me.btnDeletReport = New Janus.Windows.EditControls.UIButton()
        Me.btnNewReport = New Janus.Windows.EditControls.UIButton()
        Me.labelStep2 = New System.Windows.Forms.Label()
        Me.lvReports = New System.Windows.Forms.ListView()
        Me.gbBackground = New Janus.Windows.EditControls.UIGroupBox()
        Me.Wizard1.SuspendLayout()
        Me.wpFirstStep.SuspendLayout()
        CType(Me.gbData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbData.SuspendLayout()
        CType(Me.gbGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGrid.SuspendLayout()
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.wpSecondStep.SuspendLayout()
        CType(Me.gbSecondStep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSecondStep.SuspendLayout()
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolbar
        '
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.imgToolbar.Images.SetKeyName(0, "")
        Me.imgToolbar.Images.SetKeyName(1, "")
        Me.imgToolbar.Images.SetKeyName(2, "Filter.ico")
        Me.imgToolbar.Images.SetKeyName(3, "printer.ico")
        Me.imgToolbar.Images.SetKeyName(4, "view.ico")
        Me.imgToolbar.Images.SetKeyName(5, "export1.ico")
        Me.imgToolbar.Images.SetKeyName(6, "refresh.ico")
        Me.imgToolbar.Images.SetKeyName(7, "pdf.gif")
        Me.imgToolbar.Images.SetKeyName(8, "16.16.04.EXCEL.EXE.00010.ico")
        Me.imgToolbar.Images.SetKeyName(9, "add16.ico")
        Me.imgToolbar.Images.SetKeyName(10, "delete16.ico")
        Me.imgToolbar.Images.SetKeyName(11, "pencil16.ico")
        '
        'lvImageList
        '
        Me.lvImageList.ImageStream = CType(resources.GetObject("lvImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lvImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.lvImageList.Images.SetKeyName(0, "document_text.ico")
        '
        'Wizard1
        '
        Me.Wizard1.BackColor = System.Drawing.Color.Transparent
        Me.Wizard1.ButtonsVisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        Me.Wizard1.Controls.Add(Me.wpFirstStep)
        Me.Wizard1.Controls.Add(Me.wpSecondStep)
        Me.Wizard1.HeaderImage = Nothing
        Me.Wizard1.Location = New System.Drawing.Point(0, 0)
        Me.Wizard1.Name = "Wizard1"
        Me.Wizard1.Pages.AddRange(New WizardPage() {Me.wpFirstStep, Me.wpSecondStep})
        Me.Wizard1.Size = New System.Drawing.Size(592, 473)
        Me.Wizard1.TabIndex = 0
        Me.Wizard1.WelcomeImage = Nothing
        '
        'wpFirstStep
        '
        Me.wpFirstStep.BackColor = System.Drawing.Color.Transparent
        Me.wpFirstStep.Controls.Add(Me.labelStep1)
        Me.wpFirstStep.Controls.Add(Me.btnRefresh)
        Me.wpFirstStep.Controls.Add(Me.gbData)
        Me.wpFirstStep.Location = New System.Drawing.Point(0, 0)
        Me.wpFirstStep.Name = "wpFirstStep"
        Me.wpFirstStep.PageHeaderImage = Nothing
        Me.wpFirstStep.Size = New System.Drawing.Size(592, 425)
        Me.wpFirstStep.Style = WizardPageStyle.Custom
        Me.wpFirstStep.TabIndex = 0
        Me.wpFirstStep.Title = ""
        '
        'labelStep1
        '
        Me.labelStep1.AutoSize = True
        Me.labelStep1.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.labelStep1.Location = New System.Drawing.Point(10, 8)
        Me.labelStep1.Name = "labelStep1"
        Me.labelStep1.Size = New System.Drawing.Size(227, 18)
        Me.labelStep1.TabIndex = 0
        Me.labelStep1.Text = "Sort and filter data for report"
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageIndex = 6
        Me.btnRefresh.ImageList = Me.imgToolbar
        Me.btnRefresh.Location = New System.Drawing.Point(455, 381)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(120, 25)
        Me.btnRefresh.TabIndex = 10
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'gbData
        '
        Me.gbData.BackColor = System.Drawing.Color.Transparent
        Me.gbData.Controls.Add(Me.gbGrid)
        Me.gbData.Controls.Add(Me.filterEditor)
        Me.gbData.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbData.Location = New System.Drawing.Point(0, 23)
        Me.gbData.Name = "gbData"
        Me.gbData.Size = New System.Drawing.Size(582, 344)
        Me.gbData.TabIndex = 1
        Me.gbData.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'gbGrid
        '
        Me.gbGrid.Controls.Add(Me.GridEX)
        Me.gbGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbGrid.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbGrid.Location = New System.Drawing.Point(0, 45)
        Me.gbGrid.Name = "gbGrid"
        Me.gbGrid.Padding = New System.Windows.Forms.Padding(7, 0, 7, 0)
        Me.gbGrid.Size = New System.Drawing.Size(582, 299)
        Me.gbGrid.TabIndex = 0
        '
        'GridEX
        '
        Me.GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX.AlternatingColors = True
        Me.GridEX.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
        Me.GridEX.CardCaptionPrefix = "Account:"
        Me.GridEX.CellToolTip = Janus.Windows.GridEX.CellToolTip.UseHeaderCaption
        Me.GridEX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX.FocusStyle = Janus.Windows.GridEX.FocusStyle.Solid
        Me.GridEX.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX.FrozenColumns = -1
        Me.GridEX.GroupByBoxVisible = False
        Me.GridEX.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightActive
        GridEX_Layout_0.Description = "Activities"
        GridEX_Layout_0.IsCurrentLayout = True
        GridEX_Layout_0.Key = "Activities"
        GridEX_Layout_0.LayoutString = resources.GetString("GridEX_Layout_0.LayoutString")
        GridEX_Layout_0.Tag = ""
        GridEX_Layout_1.Description = "Accounts"
        GridEX_Layout_1.Key = "Accounts"
        GridEX_Layout_1.LayoutString = resources.GetString("GridEX_Layout_1.LayoutString")
        GridEX_Layout_1.Tag = ""
        GridEX_Layout_2.Description = "Contacts"
        GridEX_Layout_2.Key = "Contacts"
        GridEX_Layout_2.LayoutString = resources.GetString("GridEX_Layout_2.LayoutString")
        GridEX_Layout_2.Tag = ""
        GridEX_Layout_3.Description = "Opportunities"
        GridEX_Layout_3.Key = "Opportunities"
        GridEX_Layout_3.LayoutString = resources.GetString("GridEX_Layout_3.LayoutString")
        GridEX_Layout_3.Tag = ""
        GridEX_Layout_4.Description = "Sales"
        GridEX_Layout_4.Key = "Sales"
        GridEX_Layout_4.LayoutString = resources.GetString("GridEX_Layout_4.LayoutString")
        GridEX_Layout_4.Tag = ""
        Me.GridEX.Layouts.AddRange(New Janus.Windows.GridEX.GridEXLayout() {GridEX_Layout_0, GridEX_Layout_1, GridEX_Layout_2, GridEX_Layout_3, GridEX_Layout_4})
        Me.GridEX.Location = New System.Drawing.Point(7, 0)
        Me.GridEX.Name = "GridEX"
        Me.GridEX.ScrollBarWidth = 17
        Me.GridEX.SelectedFormatStyle.BackColorAlphaMode = Janus.Windows.GridEX.AlphaMode.Solid
        Me.GridEX.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX.Size = New System.Drawing.Size(568, 299)
        Me.GridEX.TabIndex = 0
        Me.GridEX.UpdateMode = Janus.Windows.GridEX.UpdateMode.CellUpdate
        Me.GridEX.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        Me.GridEX.WatermarkImage.Alpha = 30
        Me.GridEX.WatermarkImage.Size = New System.Drawing.Size(128, 128)
        Me.GridEX.WatermarkImage.WashMode = Janus.Windows.GridEX.WashMode.UseWashColor
        '
        'filterEditor
        '
        Me.filterEditor.AutoApply = True
        Me.filterEditor.AutomaticHeightResize = True
        Me.filterEditor.BackColor = System.Drawing.Color.Transparent
        Me.filterEditor.Dock = System.Windows.Forms.DockStyle.Top
        Me.filterEditor.InnerAreaStyle = Janus.Windows.UI.Dock.PanelInnerAreaStyle.UseFormatStyle
        Me.filterEditor.Location = New System.Drawing.Point(0, 0)
        Me.filterEditor.Margin = New System.Windows.Forms.Padding(15)
        Me.filterEditor.MinSize = New System.Drawing.Size(16, 45)
        Me.filterEditor.Name = "filterEditor"
        Me.filterEditor.Padding = New System.Windows.Forms.Padding(15)
        Me.filterEditor.ScrollMode = Janus.Windows.UI.Dock.ScrollMode.Automatic
        Me.filterEditor.ScrollStep = 15
        Me.filterEditor.Size = New System.Drawing.Size(582, 45)
        Me.filterEditor.SourceControl = Me.GridEX
        Me.filterEditor.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
        '
        'wpSecondStep
        '
        Me.wpSecondStep.Controls.Add(Me.gbSecondStep)
        Me.wpSecondStep.Location = New System.Drawing.Point(0, 0)
        Me.wpSecondStep.Name = "wpSecondStep"
        Me.wpSecondStep.PageHeaderImage = Nothing
        Me.wpSecondStep.Size = New System.Drawing.Size(592, 425)
        Me.wpSecondStep.Style = WizardPageStyle.Finish
        Me.wpSecondStep.TabIndex = 11
        Me.wpSecondStep.Title = ""
        '
        'gbSecondStep
        '
        Me.gbSecondStep.BackColor = System.Drawing.SystemColors.Control
        Me.gbSecondStep.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.gbSecondStep.Controls.Add(Me.btnPrintReport)
        Me.gbSecondStep.Controls.Add(Me.btnEditReport)
        Me.gbSecondStep.Controls.Add(Me.btnDeletReport)
        Me.gbSecondStep.Controls.Add(Me.btnNewReport)
        Me.gbSecondStep.Controls.Add(Me.labelStep2)
        Me.gbSecondStep.Controls.Add(Me.lvReports)
        Me.gbSecondStep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbSecondStep.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbSecondStep.Location = New System.Drawing.Point(0, 0)
        Me.gbSecondStep.Name = "gbSecondStep"
        Me.gbSecondStep.Size = New System.Drawing.Size(592, 425)
        Me.gbSecondStep.TabIndex = 0
        Me.gbSecondStep.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'btnPrintReport
        '
        Me.btnPrintReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrintReport.Enabled = False
        Me.btnPrintReport.ImageIndex = 3
        Me.btnPrintReport.ImageList = Me.imgToolbar
        Me.btnPrintReport.Location = New System.Drawing.Point(463, 390)
        Me.btnPrintReport.Name = "btnPrintReport"
        Me.btnPrintReport.Size = New System.Drawing.Size(120, 25)
        Me.btnPrintReport.TabIndex = 5
        Me.btnPrintReport.Text = "Preview/Print"
        Me.btnPrintReport.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnEditReport
        '
        Me.btnEditReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditReport.Enabled = False
        Me.btnEditReport.ImageIndex = 11
        Me.btnEditReport.ImageList = Me.imgToolbar
        Me.btnEditReport.Location = New System.Drawing.Point(259, 390)
        Me.btnEditReport.Name = "btnEditReport"
        Me.btnEditReport.Size = New System.Drawing.Size(120, 25)
        Me.btnEditReport.TabIndex = 4
        Me.btnEditReport.Text = "Edit Report"
        Me.btnEditReport.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnDeletReport
        '
        Me.btnDeletReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeletReport.Enabled = False
        Me.btnDeletReport.ImageIndex = 10
        Me.btnDeletReport.ImageList = Me.imgToolbar
        Me.btnDeletReport.Location = New System.Drawing.Point(133, 390)
        Me.btnDeletReport.Name = "btnDeletReport"
        Me.btnDeletReport.Size = New System.Drawing.Size(120, 25)
        Me.btnDeletReport.TabIndex = 3
        Me.btnDeletReport.Text = "Delete Report"
        Me.btnDeletReport.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnNewReport
        '
        Me.btnNewReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNewReport.ImageIndex = 9
        Me.btnNewReport.ImageList = Me.imgToolbar
        Me.btnNewReport.Location = New System.Drawing.Point(7, 390)
        Me.btnNewReport.Name = "btnNewReport"
        Me.btnNewReport.Size = New System.Drawing.Size(120, 25)
        Me.btnNewReport.TabIndex = 2
        Me.btnNewReport.Text = "New Report"
        Me.btnNewReport.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'labelStep2
        '
        Me.labelStep2.AutoSize = True
        Me.labelStep2.BackColor = System.Drawing.Color.Transparent
        Me.labelStep2.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.labelStep2.Location = New System.Drawing.Point(10, 8)
        Me.labelStep2.Name = "labelStep2"
        Me.labelStep2.Size = New System.Drawing.Size(177, 18)
        Me.labelStep2.TabIndex = 0
        Me.labelStep2.Text = "Select and print report"
        '
        'lvReports
        '
        Me.lvReports.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ListViewGroup1.Header = "Existing Reports"
        ListViewGroup1.Name = "Reports"
        Me.lvReports.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1})
        Me.lvReports.HideSelection = False
        Me.lvReports.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2})
        Me.lvReports.LabelEdit = True
        Me.lvReports.LargeImageList = Me.lvImageList
        Me.lvReports.Location = New System.Drawing.Point(7, 31)
        Me.lvReports.MultiSelect = False
        Me.lvReports.Name = "lvReports"
        Me.lvReports.ShowItemToolTips = True
        Me.lvReports.Size = New System.Drawing.Size(576, 345)
        Me.lvReports.SmallImageList = Me.lvImageList
        Me.lvReports.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvReports.TabIndex = 1
        Me.lvReports.TileSize = New System.Drawing.Size(250, 40)
        Me.lvReports.UseCompatibleStateImageBehavior = False
        Me.lvReports.View = System.Windows.Forms.View.Tile
        '
        'gbBackground
        '
        Me.gbBackground.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.gbBackground.Controls.Add(Me.Wizard1)
        Me.gbBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbBackground.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbBackground.Location = New System.Drawing.Point(0, 0)
        Me.gbBackground.Name = "gbBackground"
        Me.gbBackground.Size = New System.Drawing.Size(592, 473)
        Me.gbBackground.TabIndex = 1
        Me.gbBackground.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'BaseReportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 473)
        Me.Controls.Add(Me.gbBackground)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 500)
        Me.Name = "BaseReportForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reporting"
        Me.Wizard1.ResumeLayout(False)
        Me.wpFirstStep.ResumeLayout(False)
        Me.wpFirstStep.PerformLayout()
        CType(Me.gbData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbData.ResumeLayout(False)
        CType(Me.gbGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGrid.ResumeLayout(False)
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.wpSecondStep.ResumeLayout(False)
        CType(Me.gbSecondStep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSecondStep.ResumeLayout(False)
        Me.gbSecondStep.PerformLayout()
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBackground.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labelStep1 As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As Janus.Windows.EditControls.UIButton
    Friend WithEvents labelStep2 As System.Windows.Forms.Label
    Friend WithEvents btnEditReport As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnDeletReport As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnNewReport As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnPrintReport As Janus.Windows.EditControls.UIButton
    Friend WithEvents lvReports As System.Windows.Forms.ListView
    Public WithEvents imgToolbar As System.Windows.Forms.ImageList
    Public WithEvents Wizard1 As Wizard
    Public WithEvents wpSecondStep As WizardPage
    Public WithEvents wpFirstStep As WizardPage
    Public WithEvents lvImageList As System.Windows.Forms.ImageList
    Public WithEvents gbData As Janus.Windows.EditControls.UIGroupBox
    Public WithEvents GridEX As WellaBex.WinControls.SafeGridEX
    Public WithEvents filterEditor As Janus.Windows.FilterEditor.FilterEditor
    Public WithEvents gbSecondStep As Janus.Windows.EditControls.UIGroupBox
    Public WithEvents gbGrid As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents gbBackground As Janus.Windows.EditControls.UIGroupBox
End Class
