<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AskSyncCredentialsForm
	Inherits System.Windows.Forms.Form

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
		Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Credentials = New WellaBex.Application.UserPasswordControl()
		Me.cmdMore = New Janus.Windows.EditControls.UIButton()
		Me.btnCancel = New Janus.Windows.EditControls.UIButton()
		Me.btnOk = New Janus.Windows.EditControls.UIButton()
		Me.bgCheck = New System.ComponentModel.BackgroundWorker()
		CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.UiGroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'UiGroupBox1
		'
		Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.ControlLight
		Me.UiGroupBox1.Controls.Add(Me.Label1)
		Me.UiGroupBox1.Controls.Add(Me.Credentials)
		Me.UiGroupBox1.Controls.Add(Me.cmdMore)
		Me.UiGroupBox1.Controls.Add(Me.btnCancel)
		Me.UiGroupBox1.Controls.Add(Me.btnOk)
		Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
		Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
		Me.UiGroupBox1.Name = "UiGroupBox1"
		Me.UiGroupBox1.Size = New System.Drawing.Size(364, 206)
		Me.UiGroupBox1.TabIndex = 1
		Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
		'
		'Label1
		'
		Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Location = New System.Drawing.Point(12, 17)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(339, 46)
		Me.Label1.TabIndex = 9
		Me.Label1.Text = "Server rejected your credentials. You might want to enter different username and/o" & _
	"r password. If successful, synchronization will be performed using these credent" & _
	"ials."
		'
		'Credentials
		'
		Me.Credentials.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Credentials.BackColor = System.Drawing.Color.Transparent
		Me.Credentials.Caption = "Try different credentials"
		Me.Credentials.Location = New System.Drawing.Point(14, 66)
		Me.Credentials.Name = "Credentials"
		Me.Credentials.Size = New System.Drawing.Size(337, 94)
		Me.Credentials.TabIndex = 8
		'
		'cmdMore
		'
		Me.cmdMore.Location = New System.Drawing.Point(15, 176)
		Me.cmdMore.Name = "cmdMore"
		Me.cmdMore.Size = New System.Drawing.Size(75, 23)
		Me.cmdMore.TabIndex = 7
		Me.cmdMore.Text = "more >>"
		Me.cmdMore.Visible = False
		Me.cmdMore.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(276, 176)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(75, 23)
		Me.btnCancel.TabIndex = 6
		Me.btnCancel.Text = "Cancel"
		Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
		'
		'btnOk
		'
		Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnOk.Location = New System.Drawing.Point(195, 176)
		Me.btnOk.Name = "btnOk"
		Me.btnOk.Size = New System.Drawing.Size(75, 23)
		Me.btnOk.TabIndex = 5
		Me.btnOk.Text = "OK"
		Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
		'
		'bgCheck
		'
		'
		'AskSyncCredentialsForm
		'
		Me.AcceptButton = Me.btnOk
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(364, 206)
		Me.Controls.Add(Me.UiGroupBox1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "AskSyncCredentialsForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Synchronization: credentials"
		CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.UiGroupBox1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Credentials As UserPasswordControl
	Friend WithEvents cmdMore As Janus.Windows.EditControls.UIButton
	Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
	Friend WithEvents btnOk As Janus.Windows.EditControls.UIButton
	Friend WithEvents bgCheck As System.ComponentModel.BackgroundWorker
End Class
