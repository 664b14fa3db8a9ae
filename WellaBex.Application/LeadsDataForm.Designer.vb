<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LeadsDataForm
    Inherits WellaBex.Application.DataForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LeadsDataForm))
        Me.LeadFieldListEditControl1 = New LeadFieldListEditControl()
        Me.LeadDataTabsControl1 = New LeadDataTabsControl()
        Me.LeadDataControl1 = New LeadDataControl()
        Me.uipRightContainer.SuspendLayout()
        Me.uipTopContainer.SuspendLayout()
        Me.uipBottomContainer.SuspendLayout()
        CType(Me.uipMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipMain.SuspendLayout()
        CType(Me.uipLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipLeft.SuspendLayout()
        CType(Me.uipRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipRight.SuspendLayout()
        CType(Me.uipTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipTop.SuspendLayout()
        CType(Me.uipBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipBottom.SuspendLayout()
        CType(Me.panelManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uipRightContainer
        '
        Me.uipRightContainer.Controls.Add(Me.LeadFieldListEditControl1)
        Me.uipRightContainer.Size = New System.Drawing.Size(299, 420)
        '
        'uipTopContainer
        '
        Me.uipTopContainer.Controls.Add(Me.LeadDataControl1)
        Me.uipTopContainer.Size = New System.Drawing.Size(615, 420)
        '
        'uipBottomContainer
        '
        Me.uipBottomContainer.Controls.Add(Me.LeadDataTabsControl1)
        Me.uipBottomContainer.Size = New System.Drawing.Size(920, 99)
        '
        'uipMain
        '
        Me.uipMain.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles
        Me.uipMain.Size = New System.Drawing.Size(922, 549)
        '
        'uipLeft
        '
        Me.uipLeft.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles
        Me.uipLeft.MinimumSize = New System.Drawing.Size(-1, 400)
        Me.uipLeft.Size = New System.Drawing.Size(922, 444)
        '
        'uipRight
        '
        Me.uipRight.Location = New System.Drawing.Point(621, 0)
        Me.uipRight.Size = New System.Drawing.Size(301, 444)
        '
        'uipTop
        '
        Me.uipTop.Size = New System.Drawing.Size(617, 444)
        '
        'uipBottom
        '
        Me.uipBottom.Location = New System.Drawing.Point(0, 448)
        Me.uipBottom.Size = New System.Drawing.Size(922, 101)
        '
        'panelManager
        '
        Me.panelManager.SettingsKey = "quotePanelManager"
        '
        'uipMain
        '
        Me.uipMain.Id = New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311")
        Me.uipMain.StaticGroup = True
        '
        'uipLeft
        '
        Me.uipLeft.Id = New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b")
        Me.uipLeft.StaticGroup = True
        '
        'uipTop
        '
        Me.uipTop.Id = New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c")
        Me.uipLeft.Panels.Add(Me.uipTop)
        '
        'uipRight
        '
        Me.uipRight.Id = New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f")
        Me.uipLeft.Panels.Add(Me.uipRight)
        '
        'uipMain
        '
        Me.uipMain.Panels.Add(Me.uipLeft)
        '
        'uipBottom
        '
        Me.uipBottom.Id = New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203")
        Me.uipMain.Panels.Add(Me.uipBottom)
        '
        'panelManager
        '
        Me.panelManager.Panels.Add(Me.uipMain)
        Me.panelManager.BeginPanelInfo()
        Me.panelManager.AddDockPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(922, 549), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, 400, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 617, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 301, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), 91, True)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.EndPanelInfo()
        '
        'LeadFieldListEditControl1
        '
        Me.LeadFieldListEditControl1.AutoScroll = True
        Me.LeadFieldListEditControl1.BackColor = System.Drawing.Color.Transparent
        Me.LeadFieldListEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LeadFieldListEditControl1.Location = New System.Drawing.Point(0, 3)
        Me.LeadFieldListEditControl1.Name = "LeadFieldListEditControl1"
        Me.LeadFieldListEditControl1.Size = New System.Drawing.Size(296, 417)
        Me.LeadFieldListEditControl1.TabIndex = 1
        '
        'LeadDataTabsControl1
        '
        Me.LeadDataTabsControl1.BackColor = System.Drawing.Color.Transparent
        Me.LeadDataTabsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LeadDataTabsControl1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LeadDataTabsControl1.Location = New System.Drawing.Point(0, 0)
        Me.LeadDataTabsControl1.Name = "LeadDataTabsControl1"
        Me.LeadDataTabsControl1.Padding = New System.Windows.Forms.Padding(3)
        Me.LeadDataTabsControl1.Size = New System.Drawing.Size(920, 99)
        Me.LeadDataTabsControl1.TabIndex = 2
        Me.LeadDataTabsControl1.TabList = Nothing
        '
        'LeadDataControl1
        '
        Me.LeadDataControl1.BackColor = System.Drawing.Color.Transparent
        Me.LeadDataControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LeadDataControl1.Location = New System.Drawing.Point(0, 0)
        Me.LeadDataControl1.MinimumSize = New System.Drawing.Size(525, 314)
        Me.LeadDataControl1.Name = "LeadDataControl1"
        Me.LeadDataControl1.Size = New System.Drawing.Size(615, 420)
        Me.LeadDataControl1.TabIndex = 0
        '
        'LeadsDataForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(928, 587)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "LeadsDataForm"
        Me.Text = "LeadsDataForm"
        Me.Controls.SetChildIndex(Me.uipMain, 0)
        Me.uipRightContainer.ResumeLayout(False)
        Me.uipTopContainer.ResumeLayout(False)
        Me.uipBottomContainer.ResumeLayout(False)
        CType(Me.uipMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipMain.ResumeLayout(False)
        CType(Me.uipLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipLeft.ResumeLayout(False)
        CType(Me.uipRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipRight.ResumeLayout(False)
        CType(Me.uipTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipTop.ResumeLayout(False)
        CType(Me.uipBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipBottom.ResumeLayout(False)
        CType(Me.panelManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LeadFieldListEditControl1 As LeadFieldListEditControl
    Friend WithEvents LeadDataTabsControl1 As LeadDataTabsControl
    Friend WithEvents LeadDataControl1 As LeadDataControl

End Class
