<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateSalesStageForm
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
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblDropDownValues = New System.Windows.Forms.Label
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox
        Me.chbIsNoDecision = New Janus.Windows.EditControls.UICheckBox
        Me.chbIsLost = New Janus.Windows.EditControls.UICheckBox
        Me.chbIsWon = New Janus.Windows.EditControls.UICheckBox
        Me.chbIsLead = New Janus.Windows.EditControls.UICheckBox
        Me.nudProbability = New Janus.Windows.GridEX.EditControls.IntegerUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkEnabled = New Janus.Windows.EditControls.UICheckBox
        Me.btnCancel = New Janus.Windows.EditControls.UIButton
        Me.btnOk = New Janus.Windows.EditControls.UIButton
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtName = New Janus.Windows.GridEX.EditControls.EditBox
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name"
        '
        'lblDropDownValues
        '
        Me.lblDropDownValues.AutoSize = True
        Me.lblDropDownValues.BackColor = System.Drawing.Color.Transparent
        Me.lblDropDownValues.Location = New System.Drawing.Point(12, 49)
        Me.lblDropDownValues.Name = "lblDropDownValues"
        Me.lblDropDownValues.Size = New System.Drawing.Size(60, 13)
        Me.lblDropDownValues.TabIndex = 2
        Me.lblDropDownValues.Text = "Description"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox1.Controls.Add(Me.chbIsNoDecision)
        Me.UiGroupBox1.Controls.Add(Me.chbIsLost)
        Me.UiGroupBox1.Controls.Add(Me.chbIsWon)
        Me.UiGroupBox1.Controls.Add(Me.chbIsLead)
        Me.UiGroupBox1.Controls.Add(Me.nudProbability)
        Me.UiGroupBox1.Controls.Add(Me.Label2)
        Me.UiGroupBox1.Controls.Add(Me.chkEnabled)
        Me.UiGroupBox1.Controls.Add(Me.btnCancel)
        Me.UiGroupBox1.Controls.Add(Me.btnOk)
        Me.UiGroupBox1.Controls.Add(Me.txtDescription)
        Me.UiGroupBox1.Controls.Add(Me.txtName)
        Me.UiGroupBox1.Controls.Add(Me.lblDropDownValues)
        Me.UiGroupBox1.Controls.Add(Me.Label1)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(274, 300)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.OfficeXP
        '
        'chbIsNoDecision
        '
        Me.chbIsNoDecision.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chbIsNoDecision.BackColor = System.Drawing.Color.Transparent
        Me.chbIsNoDecision.Location = New System.Drawing.Point(12, 231)
        Me.chbIsNoDecision.Name = "chbIsNoDecision"
        Me.chbIsNoDecision.Size = New System.Drawing.Size(146, 18)
        Me.chbIsNoDecision.TabIndex = 9
        Me.chbIsNoDecision.Text = "Stage = to ""No Decision"""
        Me.chbIsNoDecision.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chbIsLost
        '
        Me.chbIsLost.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chbIsLost.BackColor = System.Drawing.Color.Transparent
        Me.chbIsLost.Location = New System.Drawing.Point(12, 207)
        Me.chbIsLost.Name = "chbIsLost"
        Me.chbIsLost.Size = New System.Drawing.Size(128, 18)
        Me.chbIsLost.TabIndex = 8
        Me.chbIsLost.Text = "Stage = to ""Lost"""
        Me.chbIsLost.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chbIsWon
        '
        Me.chbIsWon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chbIsWon.BackColor = System.Drawing.Color.Transparent
        Me.chbIsWon.Location = New System.Drawing.Point(12, 183)
        Me.chbIsWon.Name = "chbIsWon"
        Me.chbIsWon.Size = New System.Drawing.Size(128, 18)
        Me.chbIsWon.TabIndex = 7
        Me.chbIsWon.Text = "Stage = to ""Won"""
        Me.chbIsWon.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chbIsLead
        '
        Me.chbIsLead.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chbIsLead.BackColor = System.Drawing.Color.Transparent
        Me.chbIsLead.Location = New System.Drawing.Point(12, 159)
        Me.chbIsLead.Name = "chbIsLead"
        Me.chbIsLead.Size = New System.Drawing.Size(128, 18)
        Me.chbIsLead.TabIndex = 6
        Me.chbIsLead.Text = "Stage = to ""Forecast"""
        Me.chbIsLead.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'nudProbability
        '
        Me.nudProbability.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nudProbability.Location = New System.Drawing.Point(12, 131)
        Me.nudProbability.Name = "nudProbability"
        Me.nudProbability.Size = New System.Drawing.Size(128, 21)
        Me.nudProbability.TabIndex = 5
        Me.nudProbability.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(12, 115)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Probability"
        '
        'chkEnabled
        '
        Me.chkEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEnabled.BackColor = System.Drawing.Color.Transparent
        Me.chkEnabled.Checked = True
        Me.chkEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnabled.Location = New System.Drawing.Point(204, 231)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(58, 18)
        Me.chkEnabled.TabIndex = 10
        Me.chkEnabled.Text = "Enabled"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(187, 265)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(106, 265)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 11
        Me.btnOk.Text = "OK"
        Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(12, 65)
        Me.txtDescription.MaxLength = 1024
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(250, 47)
        Me.txtDescription.TabIndex = 3
        Me.txtDescription.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(12, 25)
        Me.txtName.MaxLength = 32
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(250, 21)
        Me.txtName.TabIndex = 1
        Me.txtName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'CreateSalesStageForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(274, 300)
        Me.ControlBox = False
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CreateSalesStageForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Simple Item"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblDropDownValues As System.Windows.Forms.Label
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents txtName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtDescription As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents chkEnabled As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents nudProbability As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chbIsNoDecision As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chbIsLost As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chbIsWon As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chbIsLead As Janus.Windows.EditControls.UICheckBox
End Class
