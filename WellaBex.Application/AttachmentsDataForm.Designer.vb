<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttachmentsDataForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AttachmentsDataForm))
        Me.AttachmentDataControl1 = New WellaBex.Application.AttachmentDataControl()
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
        Me.uipRightContainer.Size = New System.Drawing.Size(38, 402)
        '
        'uipTopContainer
        '
        Me.uipTopContainer.Controls.Add(Me.AttachmentDataControl1)
        Me.uipTopContainer.Size = New System.Drawing.Size(726, 550)
        '
        'uipBottomContainer
        '
        Me.uipBottomContainer.Size = New System.Drawing.Size(726, 209)
        '
        'uipMain
        '
        Me.uipMain.Size = New System.Drawing.Size(728, 574)
        '
        'uipLeft
        '
        Me.uipLeft.Size = New System.Drawing.Size(728, 574)
        '
        'uipRight
        '
        Me.uipRight.Closed = True
        Me.uipRight.Location = New System.Drawing.Point(720, 0)
        Me.uipRight.Size = New System.Drawing.Size(40, 426)
        '
        'uipTop
        '
        Me.uipTop.CaptionStyle = Janus.Windows.UI.Dock.PanelCaptionStyle.Dark
        Me.uipTop.MinimumSize = New System.Drawing.Size(0, 0)
        Me.uipTop.Size = New System.Drawing.Size(728, 574)
        '
        'uipBottom
        '
        Me.uipBottom.Closed = True
        Me.uipBottom.Location = New System.Drawing.Point(0, 132)
        Me.uipBottom.Size = New System.Drawing.Size(534, 294)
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
        Me.panelManager.AddDockPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, Janus.Windows.UI.Dock.PanelDockStyle.Right, True, New System.Drawing.Size(728, 574), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 527, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 225, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 197, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), 197, True)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.EndPanelInfo()
        '
        'AttachmentDataControl1
        '
        Me.AttachmentDataControl1.BackColor = System.Drawing.Color.Transparent
        Me.AttachmentDataControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttachmentDataControl1.EnableChangePath = False
        Me.AttachmentDataControl1.Location = New System.Drawing.Point(0, 0)
        Me.AttachmentDataControl1.Name = "AttachmentDataControl1"
        Me.AttachmentDataControl1.Size = New System.Drawing.Size(726, 550)
        Me.AttachmentDataControl1.TabIndex = 0
        '
        'AttachmentsDataForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 612)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "AttachmentsDataForm"
        Me.Text = "AttachmentsDataForm"
        Me.Controls.SetChildIndex(Me.uipMain, 0)
        Me.uipTopContainer.ResumeLayout(False)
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
    Friend WithEvents AttachmentDataControl1 As WellaBex.Application.AttachmentDataControl
End Class
