<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SynchronizationOptionsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SynchronizationOptionsForm))
        Me.chbStatistic = New Janus.Windows.EditControls.UICheckBox()
        Me.chbBackProgress = New Janus.Windows.EditControls.UICheckBox()
        Me.chbBack = New Janus.Windows.EditControls.UICheckBox()
        Me.lblInterval2 = New System.Windows.Forms.Label()
        Me.nudInterval = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.lblInterval1 = New System.Windows.Forms.Label()
        Me.chbAuto = New Janus.Windows.EditControls.UICheckBox()
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.chbSyncOnOpen = New Janus.Windows.EditControls.UICheckBox()
        Me.chbSyncOnClose = New Janus.Windows.EditControls.UICheckBox()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.btnOk = New Janus.Windows.EditControls.UIButton()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chbStatistic
        '
        Me.chbStatistic.BackColor = System.Drawing.Color.Transparent
        Me.chbStatistic.Location = New System.Drawing.Point(20, 182)
        Me.chbStatistic.Name = "chbStatistic"
        Me.chbStatistic.Size = New System.Drawing.Size(163, 18)
        Me.chbStatistic.TabIndex = 8
        Me.chbStatistic.Text = "Show Synchronization Statistic"
        Me.chbStatistic.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chbBackProgress
        '
        Me.chbBackProgress.BackColor = System.Drawing.Color.Transparent
        Me.chbBackProgress.Enabled = False
        Me.chbBackProgress.Location = New System.Drawing.Point(42, 98)
        Me.chbBackProgress.Name = "chbBackProgress"
        Me.chbBackProgress.Size = New System.Drawing.Size(227, 18)
        Me.chbBackProgress.TabIndex = 5
        Me.chbBackProgress.Text = "Show progress when in background process"
        Me.chbBackProgress.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chbBack
        '
        Me.chbBack.BackColor = System.Drawing.Color.Transparent
        Me.chbBack.Location = New System.Drawing.Point(20, 75)
        Me.chbBack.Name = "chbBack"
        Me.chbBack.Size = New System.Drawing.Size(188, 18)
        Me.chbBack.TabIndex = 4
        Me.chbBack.Text = "Synchronize as Background process"
        Me.chbBack.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'lblInterval2
        '
        Me.lblInterval2.AutoSize = True
        Me.lblInterval2.BackColor = System.Drawing.Color.Transparent
        Me.lblInterval2.Enabled = False
        Me.lblInterval2.Location = New System.Drawing.Point(203, 37)
        Me.lblInterval2.Name = "lblInterval2"
        Me.lblInterval2.Size = New System.Drawing.Size(44, 13)
        Me.lblInterval2.TabIndex = 3
        Me.lblInterval2.Text = "minutes"
        '
        'nudInterval
        '
        Me.nudInterval.Enabled = False
        Me.nudInterval.Increment = 5
        Me.nudInterval.Location = New System.Drawing.Point(152, 35)
        Me.nudInterval.Maximum = 480
        Me.nudInterval.Minimum = 5
        Me.nudInterval.Name = "nudInterval"
        Me.nudInterval.Size = New System.Drawing.Size(44, 21)
        Me.nudInterval.TabIndex = 2
        Me.nudInterval.Value = 30
        Me.nudInterval.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblInterval1
        '
        Me.lblInterval1.AutoSize = True
        Me.lblInterval1.BackColor = System.Drawing.Color.Transparent
        Me.lblInterval1.Enabled = False
        Me.lblInterval1.Location = New System.Drawing.Point(40, 37)
        Me.lblInterval1.Name = "lblInterval1"
        Me.lblInterval1.Size = New System.Drawing.Size(106, 13)
        Me.lblInterval1.TabIndex = 1
        Me.lblInterval1.Text = "Synchronize Interval"
        '
        'chbAuto
        '
        Me.chbAuto.BackColor = System.Drawing.Color.Transparent
        Me.chbAuto.Location = New System.Drawing.Point(20, 17)
        Me.chbAuto.Name = "chbAuto"
        Me.chbAuto.Size = New System.Drawing.Size(142, 18)
        Me.chbAuto.TabIndex = 0
        Me.chbAuto.Text = "Automatically Synchronize"
        Me.chbAuto.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.TopLeftLineOnly
        Me.UiGroupBox1.Controls.Add(Me.chbSyncOnOpen)
        Me.UiGroupBox1.Controls.Add(Me.chbSyncOnClose)
        Me.UiGroupBox1.Controls.Add(Me.chbStatistic)
        Me.UiGroupBox1.Controls.Add(Me.btnCancel)
        Me.UiGroupBox1.Controls.Add(Me.chbBackProgress)
        Me.UiGroupBox1.Controls.Add(Me.btnOk)
        Me.UiGroupBox1.Controls.Add(Me.chbAuto)
        Me.UiGroupBox1.Controls.Add(Me.chbBack)
        Me.UiGroupBox1.Controls.Add(Me.lblInterval1)
        Me.UiGroupBox1.Controls.Add(Me.lblInterval2)
        Me.UiGroupBox1.Controls.Add(Me.nudInterval)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(290, 254)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'chbSyncOnOpen
        '
        Me.chbSyncOnOpen.BackColor = System.Drawing.Color.Transparent
        Me.chbSyncOnOpen.Location = New System.Drawing.Point(169, 144)
        Me.chbSyncOnOpen.Name = "chbSyncOnOpen"
        Me.chbSyncOnOpen.Size = New System.Drawing.Size(100, 18)
        Me.chbSyncOnOpen.TabIndex = 7
        Me.chbSyncOnOpen.Text = "Sync On Open"
        Me.chbSyncOnOpen.Visible = False
        Me.chbSyncOnOpen.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chbSyncOnClose
        '
        Me.chbSyncOnClose.BackColor = System.Drawing.Color.Transparent
        Me.chbSyncOnClose.Location = New System.Drawing.Point(20, 144)
        Me.chbSyncOnClose.Name = "chbSyncOnClose"
        Me.chbSyncOnClose.Size = New System.Drawing.Size(100, 18)
        Me.chbSyncOnClose.TabIndex = 6
        Me.chbSyncOnClose.Text = "Sync On Close"
        Me.chbSyncOnClose.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(203, 219)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(122, 219)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "OK"
        Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'SynchronizationOptionsForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(290, 254)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SynchronizationOptionsForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Synchronization Options"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents nudInterval As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents lblInterval1 As System.Windows.Forms.Label
    Friend WithEvents chbAuto As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chbBackProgress As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chbBack As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblInterval2 As System.Windows.Forms.Label
    Friend WithEvents chbStatistic As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents chbSyncOnClose As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chbSyncOnOpen As Janus.Windows.EditControls.UICheckBox
End Class
