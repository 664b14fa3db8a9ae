<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContactsDataForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ContactsDataForm))
        Me.ContactMainDataControl1 = New WellaBex.Application.ContactDataControl()
        Me.ContactFieldListEditControl1 = New WellaBex.Application.ContactFieldListEditControl()
        Me.ContactDataTabsControl1 = New WellaBex.Application.ContactDataTabsControl()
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
        Me.uipRightContainer.Controls.Add(Me.ContactFieldListEditControl1)
        Me.uipRightContainer.Size = New System.Drawing.Size(231, 402)
        '
        'uipTopContainer
        '
        Me.uipTopContainer.Controls.Add(Me.ContactMainDataControl1)
        Me.uipTopContainer.Size = New System.Drawing.Size(647, 226)
        '
        'uipBottomContainer
        '
        Me.uipBottomContainer.Controls.Add(Me.ContactDataTabsControl1)
        Me.uipBottomContainer.Size = New System.Drawing.Size(647, 110)
        '
        'uipMain
        '
        Me.uipMain.Size = New System.Drawing.Size(886, 426)
        '
        'uipLeft
        '
        Me.uipLeft.Size = New System.Drawing.Size(649, 426)
        '
        'uipRight
        '
        Me.uipRight.Location = New System.Drawing.Point(653, 0)
        Me.uipRight.Size = New System.Drawing.Size(233, 426)
        '
        'uipTop
        '
        Me.uipTop.MaximumSize = New System.Drawing.Size(5300, 310)
        Me.uipTop.MinimumSize = New System.Drawing.Size(0, 310)
        Me.uipTop.Size = New System.Drawing.Size(649, 310)
        '
        'uipBottom
        '
        Me.uipBottom.Location = New System.Drawing.Point(0, 314)
        Me.uipBottom.Size = New System.Drawing.Size(649, 112)
        '
        'panelManager
        '
        Me.panelManager.SettingsKey = "contactPanelManager"
        Me.uipMain.Id = New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311")
        Me.uipMain.StaticGroup = true
        Me.uipLeft.Id = New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b")
        Me.uipLeft.StaticGroup = true
        Me.uipTop.Id = New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c")
        Me.uipLeft.Panels.Add(Me.uipTop)
        Me.uipBottom.Id = New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f")
        Me.uipLeft.Panels.Add(Me.uipBottom)
        Me.uipMain.Panels.Add(Me.uipLeft)
        Me.uipRight.Id = New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203")
        Me.uipMain.Panels.Add(Me.uipRight)
        Me.panelManager.Panels.Add(Me.uipMain)
        Me.panelManager.BeginPanelInfo()
        Me.panelManager.AddDockPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), CType(1, Janus.Windows.UI.Dock.PanelGroupStyle), CType(4, Janus.Windows.UI.Dock.PanelDockStyle), true, New System.Drawing.Size(886, 426), true)
        Me.panelManager.AddDockPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), CType(0, Janus.Windows.UI.Dock.PanelGroupStyle), true, 526, true)
        Me.panelManager.AddDockPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 330, true)
        Me.panelManager.AddDockPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 160, true)
        Me.panelManager.AddDockPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), 189, true)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), CType(1, Janus.Windows.UI.Dock.PanelGroupStyle), true, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), false)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), CType(0, Janus.Windows.UI.Dock.PanelGroupStyle), true, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), false)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), false)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), false)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), false)
        Me.panelManager.EndPanelInfo()
        '
        'ContactMainDataControl1
        '
        Me.ContactMainDataControl1.BackColor = System.Drawing.Color.Transparent
        Me.ContactMainDataControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContactMainDataControl1.IsGroupEdit = false
        Me.ContactMainDataControl1.IsNew = false
        Me.ContactMainDataControl1.IsSearch = false
        Me.ContactMainDataControl1.Location = New System.Drawing.Point(0, 0)
        Me.ContactMainDataControl1.Name = "ContactMainDataControl1"
        Me.ContactMainDataControl1.Size = New System.Drawing.Size(647, 226)
        Me.ContactMainDataControl1.TabIndex = 0
        '
        'ContactFieldListEditControl1
        '
        Me.ContactFieldListEditControl1.AutoScroll = true
        Me.ContactFieldListEditControl1.BackColor = System.Drawing.Color.Transparent
        Me.ContactFieldListEditControl1.DataSource = Nothing
        Me.ContactFieldListEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContactFieldListEditControl1.Location = New System.Drawing.Point(0, 3)
        Me.ContactFieldListEditControl1.Name = "ContactFieldListEditControl1"
        Me.ContactFieldListEditControl1.Size = New System.Drawing.Size(228, 399)
        Me.ContactFieldListEditControl1.TabIndex = 0
        '
        'ContactDataTabsControl1
        '
        Me.ContactDataTabsControl1.BackColor = System.Drawing.Color.Transparent
        Me.ContactDataTabsControl1.DataSource = Nothing
        Me.ContactDataTabsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContactDataTabsControl1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContactDataTabsControl1.Location = New System.Drawing.Point(0, 0)
        Me.ContactDataTabsControl1.Name = "ContactDataTabsControl1"
        Me.ContactDataTabsControl1.Padding = New System.Windows.Forms.Padding(3)
        Me.ContactDataTabsControl1.Size = New System.Drawing.Size(647, 110)
        Me.ContactDataTabsControl1.TabIndex = 0
        '
        'ContactsDataForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(892, 464)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "ContactsDataForm"
        Me.Text = "ContactsDataForm"
        Me.Controls.SetChildIndex(Me.uipMain, 0)
        Me.uipRightContainer.ResumeLayout(false)
        Me.uipTopContainer.ResumeLayout(false)
        Me.uipBottomContainer.ResumeLayout(false)
        CType(Me.uipMain, System.ComponentModel.ISupportInitialize).EndInit
        Me.uipMain.ResumeLayout(false)
        CType(Me.uipLeft, System.ComponentModel.ISupportInitialize).EndInit
        Me.uipLeft.ResumeLayout(false)
        CType(Me.uipRight, System.ComponentModel.ISupportInitialize).EndInit
        Me.uipRight.ResumeLayout(false)
        CType(Me.uipTop, System.ComponentModel.ISupportInitialize).EndInit
        Me.uipTop.ResumeLayout(false)
        CType(Me.uipBottom, System.ComponentModel.ISupportInitialize).EndInit
        Me.uipBottom.ResumeLayout(false)
        CType(Me.panelManager, System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents ContactMainDataControl1 As WellaBex.Application.ContactDataControl
    Friend WithEvents ContactDataTabsControl1 As WellaBex.Application.ContactDataTabsControl
    Friend WithEvents ContactFieldListEditControl1 As WellaBex.Application.ContactFieldListEditControl

End Class
