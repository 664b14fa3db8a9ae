<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountsDataForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccountsDataForm))
        Me.AccountMainDataControl1 = New WellaBex.Application.AccountDataControl()
        Me.AccountFieldListEditControl1 = New WellaBex.Application.AccountFieldListEditControl()
        Me.AccountDataTabsControl1 = New WellaBex.Application.AccountDataTabsControl()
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
        Me.uipRightContainer.Controls.Add(Me.AccountFieldListEditControl1)
        Me.uipRightContainer.Size = New System.Drawing.Size(138, 500)
        '
        'uipTopContainer
        '
        Me.uipTopContainer.Controls.Add(Me.AccountMainDataControl1)
        Me.uipTopContainer.Size = New System.Drawing.Size(532, 290)
        '
        'uipBottomContainer
        '
        Me.uipBottomContainer.Controls.Add(Me.AccountDataTabsControl1)
        Me.uipBottomContainer.Size = New System.Drawing.Size(532, 204)
        '
        'uipMain
        '
        Me.uipMain.Size = New System.Drawing.Size(678, 524)
        '
        'uipLeft
        '
        Me.uipLeft.Size = New System.Drawing.Size(534, 524)
        '
        'uipRight
        '
        Me.uipRight.Location = New System.Drawing.Point(538, 0)
        Me.uipRight.Size = New System.Drawing.Size(140, 524)
        '
        'uipTop
        '
        Me.uipTop.Size = New System.Drawing.Size(534, 314)
        '
        'uipBottom
        '
        Me.uipBottom.Location = New System.Drawing.Point(0, 318)
        Me.uipBottom.Size = New System.Drawing.Size(534, 206)
        '
        'panelManager
        '
        Me.panelManager.SettingsKey = "accountPanelManager"
        Me.uipMain.Id = New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311")
        Me.uipMain.StaticGroup = True
        Me.uipLeft.Id = New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b")
        Me.uipLeft.StaticGroup = True
        Me.uipTop.Id = New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c")
        Me.uipLeft.Panels.Add(Me.uipTop)
        Me.uipBottom.Id = New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f")
        Me.uipLeft.Panels.Add(Me.uipBottom)
        Me.uipMain.Panels.Add(Me.uipLeft)
        Me.uipRight.Id = New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203")
        Me.uipMain.Panels.Add(Me.uipRight)
        Me.panelManager.Panels.Add(Me.uipMain)
        '
        'Design Time Panel Info:
        '
        Me.panelManager.BeginPanelInfo()
        Me.panelManager.AddDockPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(678, 524), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 534, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 324, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 214, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), 190, True)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.EndPanelInfo()
        '
        'AccountMainDataControl1
        '
        Me.AccountMainDataControl1.BackColor = System.Drawing.Color.Transparent
        Me.AccountMainDataControl1.Coords = Nothing
        Me.AccountMainDataControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountMainDataControl1.IsAdvancedSearch = False
        Me.AccountMainDataControl1.IsGroupEdit = False
        Me.AccountMainDataControl1.Location = New System.Drawing.Point(0, 0)
        Me.AccountMainDataControl1.Name = "AccountMainDataControl1"
        Me.AccountMainDataControl1.Size = New System.Drawing.Size(532, 290)
        Me.AccountMainDataControl1.TabIndex = 0
        '
        'AccountFieldListEditControl1
        '
        Me.AccountFieldListEditControl1.AutoScroll = True
        Me.AccountFieldListEditControl1.BackColor = System.Drawing.Color.Transparent
        Me.AccountFieldListEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountFieldListEditControl1.Location = New System.Drawing.Point(0, 3)
        Me.AccountFieldListEditControl1.Name = "AccountFieldListEditControl1"
        Me.AccountFieldListEditControl1.Size = New System.Drawing.Size(135, 497)
        Me.AccountFieldListEditControl1.TabIndex = 0
        '
        'AccountDataTabsControl1
        '
        Me.AccountDataTabsControl1.BackColor = System.Drawing.Color.Transparent
        Me.AccountDataTabsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountDataTabsControl1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AccountDataTabsControl1.Location = New System.Drawing.Point(0, 0)
        Me.AccountDataTabsControl1.Name = "AccountDataTabsControl1"
        Me.AccountDataTabsControl1.Padding = New System.Windows.Forms.Padding(3)
        Me.AccountDataTabsControl1.Size = New System.Drawing.Size(532, 204)
        Me.AccountDataTabsControl1.TabIndex = 0
        '
        'AccountsDataForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 562)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 600)
        Me.Name = "AccountsDataForm"
        Me.Text = "AccountsDataForm"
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
    Friend WithEvents AccountMainDataControl1 As WellaBex.Application.AccountDataControl
    Friend WithEvents AccountDataTabsControl1 As WellaBex.Application.AccountDataTabsControl
    Friend WithEvents AccountFieldListEditControl1 As WellaBex.Application.AccountFieldListEditControl
End Class
