<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuotationsDataForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QuotationsDataForm))
        Me.QuotationFieldListEditControl1 = New WellaBex.Application.QuotationFieldListEditControl()
        Me.QuotationDataTabsControl1 = New WellaBex.Application.QuotationDataTabsControl()
        Me.QuotationDataControl1 = New WellaBex.Application.QuotationDataControl()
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
        Me.uipRightContainer.Controls.Add(Me.QuotationFieldListEditControl1)
        Me.uipRightContainer.Size = New System.Drawing.Size(191, 446)
        '
        'uipTopContainer
        '
        Me.uipTopContainer.Controls.Add(Me.QuotationDataControl1)
        Me.uipTopContainer.Size = New System.Drawing.Size(529, 446)
        '
        'uipBottomContainer
        '
        Me.uipBottomContainer.Controls.Add(Me.QuotationDataTabsControl1)
        Me.uipBottomContainer.Size = New System.Drawing.Size(726, 98)
        '
        'uipMain
        '
        Me.uipMain.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.Document
        Me.uipMain.Size = New System.Drawing.Size(728, 574)
        '
        'uipLeft
        '
        Me.uipLeft.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.VerticalNoMargin
        Me.uipLeft.Size = New System.Drawing.Size(728, 470)
        '
        'uipRight
        '
        Me.uipRight.Location = New System.Drawing.Point(535, 0)
        Me.uipRight.Size = New System.Drawing.Size(193, 470)
        '
        'uipTop
        '
        Me.uipTop.Size = New System.Drawing.Size(531, 470)
        '
        'uipBottom
        '
        Me.uipBottom.Size = New System.Drawing.Size(728, 100)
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
        Me.panelManager.AddDockPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.Document, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(728, 574), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalNoMargin, True, 491, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 531, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 193, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), 73, True)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.Document, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalNoMargin, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.EndPanelInfo()
        '
        'QuotationFieldListEditControl1
        '
        Me.QuotationFieldListEditControl1.AutoScroll = True
        Me.QuotationFieldListEditControl1.BackColor = System.Drawing.Color.Transparent
        Me.QuotationFieldListEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QuotationFieldListEditControl1.Location = New System.Drawing.Point(0, 3)
        Me.QuotationFieldListEditControl1.Name = "QuotationFieldListEditControl1"
        Me.QuotationFieldListEditControl1.Size = New System.Drawing.Size(188, 443)
        Me.QuotationFieldListEditControl1.TabIndex = 0
        '
        'QuotationDataTabsControl1
        '
        Me.QuotationDataTabsControl1.BackColor = System.Drawing.Color.Transparent
        Me.QuotationDataTabsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QuotationDataTabsControl1.Location = New System.Drawing.Point(0, 0)
        Me.QuotationDataTabsControl1.Name = "QuotationDataTabsControl1"
        Me.QuotationDataTabsControl1.Padding = New System.Windows.Forms.Padding(3)
        Me.QuotationDataTabsControl1.Size = New System.Drawing.Size(726, 98)
        Me.QuotationDataTabsControl1.TabIndex = 0
        Me.QuotationDataTabsControl1.TabList = Nothing
        '
        'QuotationDataControl1
        '
        Me.QuotationDataControl1.BackColor = System.Drawing.Color.Transparent
        Me.QuotationDataControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QuotationDataControl1.IsNew = False
        Me.QuotationDataControl1.Location = New System.Drawing.Point(0, 0)
        Me.QuotationDataControl1.MinimumSize = New System.Drawing.Size(525, 436)
        Me.QuotationDataControl1.Name = "QuotationDataControl1"
        Me.QuotationDataControl1.Size = New System.Drawing.Size(529, 446)
        Me.QuotationDataControl1.TabIndex = 0
        '
        'QuotationsDataForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 612)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "QuotationsDataForm"
        Me.Text = "QuotationsDataForm"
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
    Friend WithEvents QuotationFieldListEditControl1 As QuotationFieldListEditControl
    Friend WithEvents QuotationDataTabsControl1 As QuotationDataTabsControl
    Friend WithEvents QuotationDataControl1 As QuotationDataControl
End Class
