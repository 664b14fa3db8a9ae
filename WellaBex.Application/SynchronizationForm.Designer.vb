<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SynchronizationForm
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
        Me.components = New System.ComponentModel.Container()
        Me.pgStatus = New System.Windows.Forms.ProgressBar()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        Me.gbBack = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblPhase = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.tmrRefresh = New System.Windows.Forms.Timer(Me.components)
        CType(Me.gbBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBack.SuspendLayout()
        Me.SuspendLayout()
        '
        'pgStatus
        '
        Me.pgStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgStatus.Location = New System.Drawing.Point(10, 23)
        Me.pgStatus.Name = "pgStatus"
        Me.pgStatus.Size = New System.Drawing.Size(244, 17)
        Me.pgStatus.TabIndex = 0
        '
        'bgWorker
        '
        '
        'gbBack
        '
        Me.gbBack.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbBack.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.gbBack.Controls.Add(Me.lblPhase)
        Me.gbBack.Controls.Add(Me.lblProgress)
        Me.gbBack.Controls.Add(Me.pgStatus)
        Me.gbBack.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbBack.Location = New System.Drawing.Point(2, 2)
        Me.gbBack.Name = "gbBack"
        Me.gbBack.Size = New System.Drawing.Size(264, 47)
        Me.gbBack.TabIndex = 3
        Me.gbBack.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'lblPhase
        '
        Me.lblPhase.AutoSize = True
        Me.lblPhase.BackColor = System.Drawing.Color.Transparent
        Me.lblPhase.ForeColor = System.Drawing.Color.Black
        Me.lblPhase.Location = New System.Drawing.Point(12, 43)
        Me.lblPhase.Name = "lblPhase"
        Me.lblPhase.Size = New System.Drawing.Size(0, 13)
        Me.lblPhase.TabIndex = 1
        Me.lblPhase.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.BackColor = System.Drawing.Color.Transparent
        Me.lblProgress.ForeColor = System.Drawing.Color.Black
        Me.lblProgress.Location = New System.Drawing.Point(8, 7)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(237, 13)
        Me.lblProgress.TabIndex = 1
        Me.lblProgress.Text = "Clarity database synchronization. Please wait..."
        '
        'tmrRefresh
        '
        Me.tmrRefresh.Enabled = True
        Me.tmrRefresh.Interval = 1000
        '
        'SynchronizationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(268, 51)
        Me.ControlBox = False
        Me.Controls.Add(Me.gbBack)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SynchronizationForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Clarity Database Synchronization"
        CType(Me.gbBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBack.ResumeLayout(False)
        Me.gbBack.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pgStatus As System.Windows.Forms.ProgressBar
    Private WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents gbBack As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblPhase As System.Windows.Forms.Label
    Friend WithEvents tmrRefresh As System.Windows.Forms.Timer
End Class
