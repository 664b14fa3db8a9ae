<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaitLoadForm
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
		Me.gbBack = New Janus.Windows.EditControls.UIGroupBox()
		Me.tblPanel = New System.Windows.Forms.TableLayoutPanel()
		Me.btnStopLoading = New Janus.Windows.EditControls.UIButton()
		Me.pbStatus = New System.Windows.Forms.ProgressBar()
		Me.btnCancel = New Janus.Windows.EditControls.UIButton()
		Me.lblProgress = New System.Windows.Forms.Label()
		Me.bgWorker = New System.ComponentModel.BackgroundWorker()
		CType(Me.gbBack, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.gbBack.SuspendLayout()
		Me.tblPanel.SuspendLayout()
		Me.SuspendLayout()
		'
		'gbBack
		'
		Me.gbBack.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.gbBack.BackgroundStyle = CType(1, Janus.Windows.EditControls.BackgroundStyle)
		Me.gbBack.Controls.Add(Me.tblPanel)
		Me.gbBack.Controls.Add(Me.lblProgress)
		Me.gbBack.FrameStyle = CType(0, Janus.Windows.EditControls.FrameStyle)
		Me.gbBack.Location = New System.Drawing.Point(2, 2)
		Me.gbBack.Name = "gbBack"
		Me.gbBack.Size = New System.Drawing.Size(491, 57)
		Me.gbBack.TabIndex = 0
		Me.gbBack.VisualStyle = CType(4, Janus.Windows.UI.Dock.PanelVisualStyle)
		'
		'tblPanel
		'
		Me.tblPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tblPanel.BackColor = System.Drawing.Color.Transparent
		Me.tblPanel.ColumnCount = 3
		Me.tblPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tblPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
		Me.tblPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
		Me.tblPanel.Controls.Add(Me.btnStopLoading, 1, 0)
		Me.tblPanel.Controls.Add(Me.pbStatus, 0, 0)
		Me.tblPanel.Controls.Add(Me.btnCancel, 2, 0)
		Me.tblPanel.Location = New System.Drawing.Point(3, 23)
		Me.tblPanel.Name = "tblPanel"
		Me.tblPanel.RowCount = 1
		Me.tblPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tblPanel.Size = New System.Drawing.Size(484, 31)
		Me.tblPanel.TabIndex = 5
		'
		'btnStopLoading
		'
		Me.btnStopLoading.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnStopLoading.Location = New System.Drawing.Point(319, 3)
		Me.btnStopLoading.Name = "btnStopLoading"
		Me.btnStopLoading.Size = New System.Drawing.Size(87, 23)
		Me.btnStopLoading.TabIndex = 4
		Me.btnStopLoading.Text = "Stop loading"
		Me.btnStopLoading.VisualStyle = CType(5, Janus.Windows.UI.VisualStyle)
		'
		'pbStatus
		'
		Me.pbStatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pbStatus.Location = New System.Drawing.Point(3, 3)
		Me.pbStatus.Name = "pbStatus"
		Me.pbStatus.Size = New System.Drawing.Size(303, 25)
		Me.pbStatus.Step = 5
		Me.pbStatus.TabIndex = 3
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(412, 3)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(69, 23)
		Me.btnCancel.TabIndex = 4
		Me.btnCancel.Text = "Cancel"
		Me.btnCancel.VisualStyle = CType(5, Janus.Windows.UI.VisualStyle)
		'
		'lblProgress
		'
		Me.lblProgress.AutoSize = True
		Me.lblProgress.BackColor = System.Drawing.Color.Transparent
		Me.lblProgress.ForeColor = System.Drawing.Color.Black
		Me.lblProgress.Location = New System.Drawing.Point(8, 7)
		Me.lblProgress.Name = "lblProgress"
		Me.lblProgress.Size = New System.Drawing.Size(238, 13)
		Me.lblProgress.TabIndex = 1
		Me.lblProgress.Text = "{0:#,##0} of {1:#,##0} ({2:0.#%}) loaded..."
		'
		'bgWorker
		'
		Me.bgWorker.WorkerReportsProgress = True
		Me.bgWorker.WorkerSupportsCancellation = True
		'
		'WaitLoadForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.Black
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(495, 61)
		Me.Controls.Add(Me.gbBack)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
		Me.ForeColor = System.Drawing.Color.Black
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Name = "WaitLoadForm"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Wait Status"
		CType(Me.gbBack, System.ComponentModel.ISupportInitialize).EndInit()
		Me.gbBack.ResumeLayout(False)
		Me.gbBack.PerformLayout()
		Me.tblPanel.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents gbBack As Janus.Windows.EditControls.UIGroupBox
	Friend WithEvents lblProgress As System.Windows.Forms.Label
	Friend WithEvents pbStatus As System.Windows.Forms.ProgressBar
	Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
	Friend WithEvents btnStopLoading As Janus.Windows.EditControls.UIButton
	Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
	Friend WithEvents tblPanel As System.Windows.Forms.TableLayoutPanel
End Class
