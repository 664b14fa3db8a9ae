<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SalesDataForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SalesDataForm))
        Me.SaleFieldListEditControl1 = New SaleFieldListEditControl()
        Me.SaleDataTabsControl1 = New SaleDataTabsControl()
        Me.SaleDataControl1 = New SaleDataControl()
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
        Me.uipRightContainer.Controls.Add(Me.SaleFieldListEditControl1)
        Me.uipRightContainer.Size = New System.Drawing.Size(192, 426)
        '
        'uipTopContainer
        '
        Me.uipTopContainer.Controls.Add(Me.SaleDataControl1)
        Me.uipTopContainer.Size = New System.Drawing.Size(528, 426)
        '
        'uipBottomContainer
        '
        Me.uipBottomContainer.Controls.Add(Me.SaleDataTabsControl1)
        Me.uipBottomContainer.Size = New System.Drawing.Size(726, 118)
        '
        'uipMain
        '
        Me.uipMain.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.Tab
        Me.uipMain.Size = New System.Drawing.Size(728, 574)
        '
        'uipLeft
        '
        Me.uipLeft.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles
        Me.uipLeft.Size = New System.Drawing.Size(728, 450)
        '
        'uipRight
        '
        Me.uipRight.Location = New System.Drawing.Point(534, 0)
        Me.uipRight.Size = New System.Drawing.Size(194, 450)
        '
        'uipTop
        '
        Me.uipTop.Size = New System.Drawing.Size(530, 450)
        '
        'uipBottom
        '
        Me.uipBottom.Location = New System.Drawing.Point(0, 454)
        Me.uipBottom.Size = New System.Drawing.Size(728, 120)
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
        Me.panelManager.AddDockPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.Tab, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(728, 574), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 398, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 530, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 194, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), 107, True)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.Tab, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.EndPanelInfo()
        '
        'SaleFieldListEditControl1
        '
        Me.SaleFieldListEditControl1.AutoScroll = True
        Me.SaleFieldListEditControl1.BackColor = System.Drawing.Color.Transparent
        Me.SaleFieldListEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SaleFieldListEditControl1.Location = New System.Drawing.Point(0, 3)
        Me.SaleFieldListEditControl1.Name = "SaleFieldListEditControl1"
        Me.SaleFieldListEditControl1.Size = New System.Drawing.Size(189, 423)
        Me.SaleFieldListEditControl1.TabIndex = 0
        '
        'SaleDataTabsControl1
        '
        Me.SaleDataTabsControl1.BackColor = System.Drawing.Color.Transparent
        Me.SaleDataTabsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SaleDataTabsControl1.Location = New System.Drawing.Point(0, 0)
        Me.SaleDataTabsControl1.Name = "SaleDataTabsControl1"
        Me.SaleDataTabsControl1.Padding = New System.Windows.Forms.Padding(3)
        Me.SaleDataTabsControl1.Size = New System.Drawing.Size(726, 118)
        Me.SaleDataTabsControl1.TabIndex = 0
        Me.SaleDataTabsControl1.TabList = Nothing
        '
        'SaleDataControl1
        '
        Me.SaleDataControl1.BackColor = System.Drawing.Color.Transparent
        Me.SaleDataControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SaleDataControl1.IsNew = False
        Me.SaleDataControl1.Location = New System.Drawing.Point(0, 0)
        Me.SaleDataControl1.MinimumSize = New System.Drawing.Size(525, 314)
        Me.SaleDataControl1.Name = "SaleDataControl1"
        Me.SaleDataControl1.Size = New System.Drawing.Size(528, 426)
        Me.SaleDataControl1.TabIndex = 0
        '
        'SalesDataForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 612)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SalesDataForm"
        Me.Text = "SalesDataForm"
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
    Friend WithEvents SaleFieldListEditControl1 As SaleFieldListEditControl
    Friend WithEvents SaleDataTabsControl1 As SaleDataTabsControl
    Friend WithEvents SaleDataControl1 As SaleDataControl
End Class
