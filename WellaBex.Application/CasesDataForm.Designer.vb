<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CasesDataForm
    Inherits DataForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CasesDataForm))
        Me.CaseFieldListEditControl1 = New CaseFieldListEditControl()
        Me.CaseDataTabsControl1 = New CaseDataTabsControl()
        Me.CaseDataControl1 = New CaseDataControl()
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
        Me.uipRightContainer.Controls.Add(Me.CaseFieldListEditControl1)
        Me.uipRightContainer.Size = New System.Drawing.Size(335, 425)
        '
        'uipTopContainer
        '
        Me.uipTopContainer.Controls.Add(Me.CaseDataControl1)
        Me.uipTopContainer.Size = New System.Drawing.Size(385, 425)
        '
        'uipBottomContainer
        '
        Me.uipBottomContainer.Controls.Add(Me.CaseDataTabsControl1)
        Me.uipBottomContainer.Size = New System.Drawing.Size(726, 119)
        '
        'uipMain
        '
        Me.uipMain.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles
        Me.uipMain.Size = New System.Drawing.Size(728, 574)
        '
        'uipLeft
        '
        Me.uipLeft.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles
        Me.uipLeft.Size = New System.Drawing.Size(728, 449)
        '
        'uipRight
        '
        Me.uipRight.Location = New System.Drawing.Point(391, 0)
        Me.uipRight.Size = New System.Drawing.Size(337, 449)
        '
        'uipTop
        '
        Me.uipTop.Size = New System.Drawing.Size(387, 449)
        '
        'uipBottom
        '
        Me.uipBottom.Location = New System.Drawing.Point(0, 453)
        Me.uipBottom.Size = New System.Drawing.Size(728, 121)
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
        Me.uipMain.Panels.Add(Me.uipLeft)
        '
        'uipBottom
        '
        Me.uipBottom.Id = New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203")
        Me.uipMain.Panels.Add(Me.uipBottom)
        Me.panelManager.Panels.Add(Me.uipMain)
        Me.panelManager.BeginPanelInfo()
        Me.panelManager.AddDockPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(728, 574), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, 332, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 225, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 197, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), 90, True)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.EndPanelInfo()
        '
        'CaseFieldListEditControl1
        '
        Me.CaseFieldListEditControl1.AutoScroll = True
        Me.CaseFieldListEditControl1.BackColor = System.Drawing.Color.Transparent
        Me.CaseFieldListEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CaseFieldListEditControl1.Location = New System.Drawing.Point(0, 3)
        Me.CaseFieldListEditControl1.Name = "CaseFieldListEditControl1"
        Me.CaseFieldListEditControl1.Size = New System.Drawing.Size(332, 422)
        Me.CaseFieldListEditControl1.TabIndex = 0
        '
        'CaseDataTabsControl1
        '
        Me.CaseDataTabsControl1.BackColor = System.Drawing.Color.Transparent
        Me.CaseDataTabsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CaseDataTabsControl1.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.CaseDataTabsControl1.Location = New System.Drawing.Point(0, 0)
        Me.CaseDataTabsControl1.Name = "CaseDataTabsControl1"
        Me.CaseDataTabsControl1.Padding = New System.Windows.Forms.Padding(3)
        Me.CaseDataTabsControl1.Size = New System.Drawing.Size(726, 119)
        Me.CaseDataTabsControl1.TabIndex = 0
        Me.CaseDataTabsControl1.TabList = Nothing
        '
        'CaseDataControl1
        '
        Me.CaseDataControl1.BackColor = System.Drawing.Color.Transparent
        Me.CaseDataControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CaseDataControl1.Location = New System.Drawing.Point(0, 0)
        Me.CaseDataControl1.MinimumSize = New System.Drawing.Size(525, 314)
        Me.CaseDataControl1.Name = "CaseDataControl1"
        Me.CaseDataControl1.Size = New System.Drawing.Size(525, 425)
        Me.CaseDataControl1.TabIndex = 0
        '
        'CasesDataForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 612)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CasesDataForm"
        Me.Text = "CasesDataForm"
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
    Friend WithEvents CaseFieldListEditControl1 As WellaBex.Application.CaseFieldListEditControl
    Friend WithEvents CaseDataTabsControl1 As WellaBex.Application.CaseDataTabsControl
    Friend WithEvents CaseDataControl1 As WellaBex.Application.CaseDataControl
End Class
