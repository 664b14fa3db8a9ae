<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DashboardsDataForm
    Inherits DataForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DashboardsDataForm))
        Me.AccountFieldListEditControl1 = New WellaBex.Application.AccountFieldListEditControl()
        Me.FromCalendar = New System.Windows.Forms.MonthCalendar()
        Me.ToCalendar = New System.Windows.Forms.MonthCalendar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.uipTopContainer.SuspendLayout()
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
        Me.uipRightContainer.Size = New System.Drawing.Size(34, 550)
        '
        'uipTopContainer
        '
        Me.uipTopContainer.Controls.Add(Me.Label2)
        Me.uipTopContainer.Controls.Add(Me.Label1)
        Me.uipTopContainer.Controls.Add(Me.ToCalendar)
        Me.uipTopContainer.Controls.Add(Me.FromCalendar)
        Me.uipTopContainer.Size = New System.Drawing.Size(152, 550)
        '
        'uipBottomContainer
        '
        Me.uipBottomContainer.Size = New System.Drawing.Size(478, 572)
        '
        'uipMain
        '
        Me.uipMain.Location = New System.Drawing.Point(527, 3)
        Me.uipMain.Size = New System.Drawing.Size(154, 574)
        '
        'uipLeft
        '
        Me.uipLeft.Size = New System.Drawing.Size(154, 574)
        '
        'uipRight
        '
        Me.uipRight.Location = New System.Drawing.Point(487, 3)
        Me.uipRight.Size = New System.Drawing.Size(40, 574)
        '
        'uipTop
        '
        Me.uipTop.Size = New System.Drawing.Size(154, 574)
        '
        'uipBottom
        '
        Me.uipBottom.Location = New System.Drawing.Point(3, 3)
        Me.uipBottom.Size = New System.Drawing.Size(484, 574)
        '
        'panelManager
        '
        Me.panelManager.SettingsKey = "accountPanelManager"
        Me.uipBottom.Id = New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f")
        Me.panelManager.Panels.Add(Me.uipBottom)
        Me.uipRight.Id = New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203")
        Me.panelManager.Panels.Add(Me.uipRight)
        Me.uipMain.Id = New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311")
        Me.uipMain.StaticGroup = True
        Me.uipLeft.Id = New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b")
        Me.uipLeft.StaticGroup = True
        Me.uipTop.Id = New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c")
        Me.uipLeft.Panels.Add(Me.uipTop)
        Me.uipMain.Panels.Add(Me.uipLeft)
        Me.panelManager.Panels.Add(Me.uipMain)
        Me.panelManager.BeginPanelInfo()
        Me.panelManager.AddDockPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.Tab, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(154, 574), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.Outlook2003, True, 534, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 324, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), Janus.Windows.UI.Dock.PanelDockStyle.Left, New System.Drawing.Size(484, 574), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), Janus.Windows.UI.Dock.PanelDockStyle.Left, New System.Drawing.Size(40, 574), True)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.Tab, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), Janus.Windows.UI.Dock.PanelGroupStyle.Outlook2003, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.EndPanelInfo()
        '
        'AccountFieldListEditControl1
        '
        Me.AccountFieldListEditControl1.AutoScroll = True
        Me.AccountFieldListEditControl1.BackColor = System.Drawing.Color.Transparent
        Me.AccountFieldListEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountFieldListEditControl1.Location = New System.Drawing.Point(0, 3)
        Me.AccountFieldListEditControl1.Name = "AccountFieldListEditControl1"
        Me.AccountFieldListEditControl1.Size = New System.Drawing.Size(220, 389)
        Me.AccountFieldListEditControl1.TabIndex = 0
        '
        'FromCalendar
        '
        Me.FromCalendar.Location = New System.Drawing.Point(28, 30)
        Me.FromCalendar.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.FromCalendar.MaxSelectionCount = 1
        Me.FromCalendar.MinDate = New Date(1980, 1, 1, 0, 0, 0, 0)
        Me.FromCalendar.Name = "FromCalendar"
        Me.FromCalendar.ShowToday = False
        Me.FromCalendar.ShowTodayCircle = False
        Me.FromCalendar.TabIndex = 0
        '
        'ToCalendar
        '
        Me.ToCalendar.Location = New System.Drawing.Point(273, 30)
        Me.ToCalendar.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.ToCalendar.MaxSelectionCount = 1
        Me.ToCalendar.MinDate = New Date(1980, 1, 1, 0, 0, 0, 0)
        Me.ToCalendar.Name = "ToCalendar"
        Me.ToCalendar.ShowToday = False
        Me.ToCalendar.ShowTodayCircle = False
        Me.ToCalendar.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(26, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "From:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(271, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "To:"
        '
        'DashboardsDataForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 612)
        Me.Controls.Add(Me.uipRight)
        Me.Controls.Add(Me.uipBottom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DashboardsDataForm"
        Me.Text = "Dashboards - Advanced Search"
        Me.Controls.SetChildIndex(Me.uipBottom, 0)
        Me.Controls.SetChildIndex(Me.uipRight, 0)
        Me.Controls.SetChildIndex(Me.uipMain, 0)
        Me.uipTopContainer.ResumeLayout(False)
        Me.uipTopContainer.PerformLayout()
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
    Friend WithEvents AccountMainDataControl1 As AccountDataControl
    Friend WithEvents AccountDataTabsControl1 As AccountDataTabsControl
    Friend WithEvents AccountFieldListEditControl1 As AccountFieldListEditControl
    Friend WithEvents FromCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents ToCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
