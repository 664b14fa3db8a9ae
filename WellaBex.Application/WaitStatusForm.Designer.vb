<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaitStatusForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.gbBack = New Janus.Windows.EditControls.UIGroupBox()
        Me.pbStatus = New System.Windows.Forms.ProgressBar()
        Me.lblWait = New System.Windows.Forms.Label()
        Me.TimerReposition = New System.Windows.Forms.Timer(Me.components)
        CType(Me.gbBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBack.SuspendLayout()
        Me.SuspendLayout()
        Me.gbBack.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbBack.BackgroundStyle = CType(1, Janus.Windows.EditControls.BackgroundStyle)
        Me.gbBack.Controls.Add(Me.pbStatus)
        Me.gbBack.Controls.Add(Me.lblWait)
        Me.gbBack.FrameStyle = CType(0, Janus.Windows.EditControls.FrameStyle)
        Me.gbBack.Location = New System.Drawing.Point(2, 2)
        Me.gbBack.Name = "gbBack"
        Me.gbBack.Size = New System.Drawing.Size(171, 51)
        Me.gbBack.TabIndex = 0
        Me.gbBack.VisualStyle = CType(4, Janus.Windows.UI.Dock.PanelVisualStyle)
        Me.pbStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbStatus.Location = New System.Drawing.Point(10, 23)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(151, 17)
        Me.pbStatus.Step = 5
        Me.pbStatus.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pbStatus.TabIndex = 3
        Me.lblWait.AutoSize = True
        Me.lblWait.BackColor = System.Drawing.Color.Transparent
        Me.lblWait.ForeColor = System.Drawing.Color.Black
        Me.lblWait.Location = New System.Drawing.Point(8, 7)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(73, 13)
        Me.lblWait.TabIndex = 1
        Me.lblWait.Text = "Please wait..."
        Me.TimerReposition.Interval = 1000
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(175, 55)
        Me.Controls.Add(Me.gbBack)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "WaitStatusForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Wait Status"
        CType(Me.gbBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBack.ResumeLayout(False)
        Me.gbBack.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

    Private WithEvents gbBack As Janus.Windows.EditControls.UIGroupBox
    Private WithEvents lblWait As System.Windows.Forms.Label
    Private WithEvents pbStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents TimerReposition As System.Windows.Forms.Timer

End Class
