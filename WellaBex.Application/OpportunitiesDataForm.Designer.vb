<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpportunitiesDataForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OpportunitiesDataForm))
        Me.OpportunityMainDataControl1 = New WellaBex.Application.OpportunityDataControl()
        Me.OpportunityFieldListEditControl1 = New WellaBex.Application.OpportunityFieldListEditControl()
        Me.OpportunityDataTabsControl1 = New WellaBex.Application.OpportunityDataTabsControl()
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
        Me.uipRightContainer.Controls.Add(Me.OpportunityFieldListEditControl1)
        Me.uipRightContainer.Size = New System.Drawing.Size(195, 550)
        '
        'uipTopContainer
        '
        Me.uipTopContainer.Controls.Add(Me.OpportunityMainDataControl1)
        Me.uipTopContainer.Size = New System.Drawing.Size(525, 330)
        '
        'uipBottomContainer
        '
        Me.uipBottomContainer.Controls.Add(Me.OpportunityDataTabsControl1)
        Me.uipBottomContainer.Size = New System.Drawing.Size(525, 214)
        '
        'uipMain
        '
        Me.uipMain.Size = New System.Drawing.Size(728, 574)
        '
        'uipLeft
        '
        Me.uipLeft.Size = New System.Drawing.Size(527, 574)
        '
        'uipRight
        '
        Me.uipRight.Location = New System.Drawing.Point(531, 0)
        Me.uipRight.Size = New System.Drawing.Size(197, 574)
        '
        'uipTop
        '
        Me.uipTop.Size = New System.Drawing.Size(527, 354)
        '
        'uipBottom
        '
        Me.uipBottom.Location = New System.Drawing.Point(0, 358)
        Me.uipBottom.Size = New System.Drawing.Size(527, 216)
        '
        'panelManager
        '
        Me.panelManager.SettingsKey = "opportPanelManager"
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
        'uipBottom
        '
        Me.uipBottom.Id = New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f")
        Me.uipLeft.Panels.Add(Me.uipBottom)
        Me.uipMain.Panels.Add(Me.uipLeft)
        '
        'uipRight
        '
        Me.uipRight.Id = New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203")
        Me.uipMain.Panels.Add(Me.uipRight)
        Me.panelManager.Panels.Add(Me.uipMain)
        Me.panelManager.BeginPanelInfo()
        Me.panelManager.AddDockPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(728, 574), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 527, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 262, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 160, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), 197, True)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.EndPanelInfo()
        '
        'OpportunityMainDataControl1
        '
        Me.OpportunityMainDataControl1.BackColor = System.Drawing.Color.Transparent
        Me.OpportunityMainDataControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpportunityMainDataControl1.Location = New System.Drawing.Point(0, 0)
        Me.OpportunityMainDataControl1.Name = "OpportunityMainDataControl1"
        Me.OpportunityMainDataControl1.Size = New System.Drawing.Size(525, 330)
        Me.OpportunityMainDataControl1.TabIndex = 0
        '
        'OpportunityFieldListEditControl1
        '
        Me.OpportunityFieldListEditControl1.AutoScroll = True
        Me.OpportunityFieldListEditControl1.BackColor = System.Drawing.Color.Transparent
        Me.OpportunityFieldListEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpportunityFieldListEditControl1.Location = New System.Drawing.Point(0, 3)
        Me.OpportunityFieldListEditControl1.Name = "OpportunityFieldListEditControl1"
        Me.OpportunityFieldListEditControl1.Size = New System.Drawing.Size(192, 547)
        Me.OpportunityFieldListEditControl1.TabIndex = 0
        '
        'OpportunityDataTabsControl1
        '
        Me.OpportunityDataTabsControl1.BackColor = System.Drawing.Color.Transparent
        Me.OpportunityDataTabsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpportunityDataTabsControl1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpportunityDataTabsControl1.Location = New System.Drawing.Point(0, 0)
        Me.OpportunityDataTabsControl1.Name = "OpportunityDataTabsControl1"
        Me.OpportunityDataTabsControl1.Padding = New System.Windows.Forms.Padding(3)
        Me.OpportunityDataTabsControl1.Size = New System.Drawing.Size(525, 214)
        Me.OpportunityDataTabsControl1.TabIndex = 0
        '
        'OpportunitiesDataForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 612)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "OpportunitiesDataForm"
        Me.Text = "ContactsDataForm"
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
    Friend WithEvents OpportunityMainDataControl1 As WellaBex.Application.OpportunityDataControl
    Friend WithEvents OpportunityDataTabsControl1 As WellaBex.Application.OpportunityDataTabsControl
    Friend WithEvents OpportunityFieldListEditControl1 As WellaBex.Application.OpportunityFieldListEditControl
End Class
