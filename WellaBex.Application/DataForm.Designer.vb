<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Protected WithEvents btnDelete As Janus.Windows.EditControls.UIButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.buttonFrame = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblCreationTitle = New System.Windows.Forms.Label()
        Me.lblCreationData = New System.Windows.Forms.Label()
        Me.lblLastEditTitle = New System.Windows.Forms.Label()
        Me.lblLastEditData = New System.Windows.Forms.Label()
        Me.cbxEncryptionKey = New Janus.Windows.EditControls.UIComboBox()
        Me.btnEncrypt = New Janus.Windows.EditControls.UIButton()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.btnOK = New Janus.Windows.EditControls.UIButton()
        Me.btnDelete = New Janus.Windows.EditControls.UIButton()
        Me.btnNext = New Janus.Windows.EditControls.UIButton()
        Me.btnPrevious = New Janus.Windows.EditControls.UIButton()
        Me.panelManager = New Janus.Windows.UI.Dock.UIPanelManager(Me.components)
        Me.uipMain = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.uipLeft = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.uipTop = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipTopContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uipBottom = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipBottomContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.uipRight = New Janus.Windows.UI.Dock.UIPanel()
        Me.uipRightContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.errorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.DxErrorProvider1 = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(Me.components)
        CType(Me.buttonFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.buttonFrame.SuspendLayout()
        CType(Me.panelManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uipMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipMain.SuspendLayout()
        CType(Me.uipLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipLeft.SuspendLayout()
        CType(Me.uipTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipTop.SuspendLayout()
        CType(Me.uipBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipBottom.SuspendLayout()
        CType(Me.uipRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uipRight.SuspendLayout()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DxErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonFrame
        '
        Me.buttonFrame.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.buttonFrame.Controls.Add(Me.lblCreationTitle)
        Me.buttonFrame.Controls.Add(Me.lblCreationData)
        Me.buttonFrame.Controls.Add(Me.lblLastEditTitle)
        Me.buttonFrame.Controls.Add(Me.lblLastEditData)
        Me.buttonFrame.Controls.Add(Me.cbxEncryptionKey)
        Me.buttonFrame.Controls.Add(Me.btnEncrypt)
        Me.buttonFrame.Controls.Add(Me.btnCancel)
        Me.buttonFrame.Controls.Add(Me.btnOK)
        Me.buttonFrame.Controls.Add(Me.btnDelete)
        Me.buttonFrame.Controls.Add(Me.btnNext)
        Me.buttonFrame.Controls.Add(Me.btnPrevious)
        Me.buttonFrame.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.buttonFrame.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.buttonFrame.Location = New System.Drawing.Point(0, 580)
        Me.buttonFrame.Name = "buttonFrame"
        Me.buttonFrame.Size = New System.Drawing.Size(684, 32)
        Me.buttonFrame.TabIndex = 1
        Me.buttonFrame.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'lblCreationTitle
        '
        Me.lblCreationTitle.AutoSize = True
        Me.lblCreationTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblCreationTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblCreationTitle.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCreationTitle.Location = New System.Drawing.Point(180, -1)
        Me.lblCreationTitle.Name = "lblCreationTitle"
        Me.lblCreationTitle.Size = New System.Drawing.Size(49, 13)
        Me.lblCreationTitle.TabIndex = 8
        Me.lblCreationTitle.Text = "Creation:"
        Me.lblCreationTitle.Visible = False
        '
        'lblCreationData
        '
        Me.lblCreationData.AutoSize = True
        Me.lblCreationData.BackColor = System.Drawing.Color.Transparent
        Me.lblCreationData.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblCreationData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCreationData.Location = New System.Drawing.Point(232, 0)
        Me.lblCreationData.Name = "lblCreationData"
        Me.lblCreationData.Size = New System.Drawing.Size(125, 13)
        Me.lblCreationData.TabIndex = 7
        Me.lblCreationData.Text = "12/30/2010 12:55:55 AM"
        Me.lblCreationData.Visible = False
        '
        'lblLastEditTitle
        '
        Me.lblLastEditTitle.AutoSize = True
        Me.lblLastEditTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblLastEditTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblLastEditTitle.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLastEditTitle.Location = New System.Drawing.Point(180, 15)
        Me.lblLastEditTitle.Name = "lblLastEditTitle"
        Me.lblLastEditTitle.Size = New System.Drawing.Size(51, 13)
        Me.lblLastEditTitle.TabIndex = 9
        Me.lblLastEditTitle.Text = "Last Edit:"
        Me.lblLastEditTitle.Visible = False
        '
        'lblLastEditData
        '
        Me.lblLastEditData.AutoSize = True
        Me.lblLastEditData.BackColor = System.Drawing.Color.Transparent
        Me.lblLastEditData.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblLastEditData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLastEditData.Location = New System.Drawing.Point(232, 15)
        Me.lblLastEditData.Name = "lblLastEditData"
        Me.lblLastEditData.Size = New System.Drawing.Size(125, 13)
        Me.lblLastEditData.TabIndex = 10
        Me.lblLastEditData.Text = "12/30/2010 12:55:55 AM"
        Me.lblLastEditData.Visible = False
        '
        'cbxEncryptionKey
        '
        Me.cbxEncryptionKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxEncryptionKey.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cbxEncryptionKey.Location = New System.Drawing.Point(321, 6)
        Me.cbxEncryptionKey.Name = "cbxEncryptionKey"
        Me.cbxEncryptionKey.SelectInDataSource = True
        Me.cbxEncryptionKey.Size = New System.Drawing.Size(187, 20)
        Me.cbxEncryptionKey.TabIndex = 6
        Me.cbxEncryptionKey.Visible = False
        Me.cbxEncryptionKey.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnEncrypt
        '
        Me.btnEncrypt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEncrypt.Location = New System.Drawing.Point(235, 4)
        Me.btnEncrypt.Name = "btnEncrypt"
        Me.btnEncrypt.Size = New System.Drawing.Size(80, 24)
        Me.btnEncrypt.TabIndex = 5
        Me.btnEncrypt.Text = "Encrypt"
        Me.btnEncrypt.Visible = False
        Me.btnEncrypt.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(600, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(514, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(94, 4)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(80, 24)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnNext
        '
        Me.btnNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnNext.Location = New System.Drawing.Point(50, 4)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(38, 24)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = ">"
        Me.btnNext.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnPrevious
        '
        Me.btnPrevious.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnPrevious.Location = New System.Drawing.Point(6, 4)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(38, 24)
        Me.btnPrevious.TabIndex = 0
        Me.btnPrevious.Text = "<"
        Me.btnPrevious.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'panelManager
        '
        Me.panelManager.ContainerControl = Me
        Me.panelManager.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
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
        Me.panelManager.AddDockPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(678, 574), True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, 534, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 470, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), 100, True)
        Me.panelManager.AddDockPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), 190, True)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("d654554c-ea78-481a-b31f-4f5c7ceca311"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("db139920-d3d2-4a60-9501-85fb48f22d6b"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("ddd2c572-b2f1-46a1-8c0d-b7684c95ca5c"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(200, 200), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("6f892caf-4b57-4ee4-9e31-a2940537fb1f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.AddFloatingPanelInfo(New System.Guid("2fbb51cc-eefc-4948-93f4-3af043c09203"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.panelManager.EndPanelInfo()
        '
        'uipMain
        '
        Me.uipMain.BorderPanel = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uipMain.BorderPanelColor = System.Drawing.Color.Transparent
        Me.uipMain.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uipMain.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles
        Me.uipMain.Location = New System.Drawing.Point(3, 3)
        Me.uipMain.Name = "uipMain"
        Me.uipMain.Size = New System.Drawing.Size(678, 574)
        Me.uipMain.TabIndex = 0
        Me.uipMain.Text = "Main"
        '
        'uipLeft
        '
        Me.uipLeft.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uipLeft.Location = New System.Drawing.Point(0, 0)
        Me.uipLeft.Name = "uipLeft"
        Me.uipLeft.Size = New System.Drawing.Size(498, 574)
        Me.uipLeft.TabIndex = 0
        Me.uipLeft.Text = "Left"
        '
        'uipTop
        '
        Me.uipTop.InnerAreaStyle = Janus.Windows.UI.Dock.PanelInnerAreaStyle.UseTextBoxBackColor
        Me.uipTop.InnerContainer = Me.uipTopContainer
        Me.uipTop.Location = New System.Drawing.Point(0, 0)
        Me.uipTop.Name = "uipTop"
        Me.uipTop.Size = New System.Drawing.Size(498, 470)
        Me.uipTop.TabIndex = 0
        Me.uipTop.Text = "Main Details"
        '
        'uipTopContainer
        '
        Me.uipTopContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipTopContainer.Name = "uipTopContainer"
        Me.uipTopContainer.Size = New System.Drawing.Size(496, 446)
        Me.uipTopContainer.TabIndex = 0
        '
        'uipBottom
        '
        Me.uipBottom.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uipBottom.InnerAreaStyle = Janus.Windows.UI.Dock.PanelInnerAreaStyle.UseFormContainerBackground
        Me.uipBottom.InnerContainer = Me.uipBottomContainer
        Me.uipBottom.Location = New System.Drawing.Point(0, 474)
        Me.uipBottom.MinimumSize = New System.Drawing.Size(0, 100)
        Me.uipBottom.Name = "uipBottom"
        Me.uipBottom.Size = New System.Drawing.Size(498, 100)
        Me.uipBottom.TabIndex = 0
        Me.uipBottom.Text = "Bottom"
        '
        'uipBottomContainer
        '
        Me.uipBottomContainer.Location = New System.Drawing.Point(1, 1)
        Me.uipBottomContainer.Name = "uipBottomContainer"
        Me.uipBottomContainer.Size = New System.Drawing.Size(496, 98)
        Me.uipBottomContainer.TabIndex = 0
        '
        'uipRight
        '
        Me.uipRight.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[True]
        Me.uipRight.InnerAreaStyle = Janus.Windows.UI.Dock.PanelInnerAreaStyle.UseTextBoxBackColor
        Me.uipRight.InnerContainer = Me.uipRightContainer
        Me.uipRight.Location = New System.Drawing.Point(502, 0)
        Me.uipRight.Name = "uipRight"
        Me.uipRight.Size = New System.Drawing.Size(176, 574)
        Me.uipRight.TabIndex = 1
        Me.uipRight.Text = "User Fields"
        '
        'uipRightContainer
        '
        Me.uipRightContainer.Location = New System.Drawing.Point(1, 23)
        Me.uipRightContainer.Name = "uipRightContainer"
        Me.uipRightContainer.Padding = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.uipRightContainer.Size = New System.Drawing.Size(174, 550)
        Me.uipRightContainer.TabIndex = 0
        '
        'errorProvider
        '
        Me.errorProvider.ContainerControl = Me
        '
        'DxErrorProvider1
        '
        Me.DxErrorProvider1.ContainerControl = Me
        '
        'DataForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(684, 612)
        Me.Controls.Add(Me.uipMain)
        Me.Controls.Add(Me.buttonFrame)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(700, 650)
        Me.Name = "DataForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Form"
        CType(Me.buttonFrame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.buttonFrame.ResumeLayout(False)
        Me.buttonFrame.PerformLayout()
        CType(Me.panelManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uipMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipMain.ResumeLayout(False)
        CType(Me.uipLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipLeft.ResumeLayout(False)
        CType(Me.uipTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipTop.ResumeLayout(False)
        CType(Me.uipBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipBottom.ResumeLayout(False)
        CType(Me.uipRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uipRight.ResumeLayout(False)
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DxErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents btnNext As Janus.Windows.EditControls.UIButton
    Protected WithEvents btnPrevious As Janus.Windows.EditControls.UIButton
    Protected WithEvents uipRightContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Protected WithEvents uipTopContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Protected WithEvents uipBottomContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents errorProvider As System.Windows.Forms.ErrorProvider
    Public WithEvents uipMain As Janus.Windows.UI.Dock.UIPanelGroup
    Public WithEvents uipLeft As Janus.Windows.UI.Dock.UIPanelGroup
    Public WithEvents uipRight As Janus.Windows.UI.Dock.UIPanel
    Public WithEvents uipTop As Janus.Windows.UI.Dock.UIPanel
    Public WithEvents uipBottom As Janus.Windows.UI.Dock.UIPanel
    Private WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Private WithEvents btnOK As Janus.Windows.EditControls.UIButton
    Private WithEvents buttonFrame As Janus.Windows.EditControls.UIGroupBox
    Protected WithEvents panelManager As Janus.Windows.UI.Dock.UIPanelManager
    Private WithEvents btnEncrypt As Janus.Windows.EditControls.UIButton
    Friend WithEvents cbxEncryptionKey As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblCreationTitle As System.Windows.Forms.Label
    Friend WithEvents lblCreationData As System.Windows.Forms.Label
    Friend WithEvents lblLastEditTitle As System.Windows.Forms.Label
    Friend WithEvents lblLastEditData As System.Windows.Forms.Label
    Friend WithEvents DxErrorProvider1 As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider
End Class
