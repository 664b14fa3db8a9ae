<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateItemForm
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDropDownValues = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.SplitShowPermissions = New System.Windows.Forms.SplitContainer()
        Me.ParentComboBox = New WellaBex.Application.ValueComboBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.ParentComboLabel = New System.Windows.Forms.Label()
        Me.txtName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtCode = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.EditAccess = New WellaBex.Application.EditAccess()
        Me.chkEnabled = New Janus.Windows.EditControls.UICheckBox()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.btnOk = New Janus.Windows.EditControls.UIButton()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.SplitShowPermissions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitShowPermissions.Panel1.SuspendLayout()
        Me.SplitShowPermissions.Panel2.SuspendLayout()
        Me.SplitShowPermissions.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Name"
        '
        'lblDropDownValues
        '
        Me.lblDropDownValues.AutoSize = True
        Me.lblDropDownValues.BackColor = System.Drawing.Color.Transparent
        Me.lblDropDownValues.Location = New System.Drawing.Point(12, 77)
        Me.lblDropDownValues.Name = "lblDropDownValues"
        Me.lblDropDownValues.Size = New System.Drawing.Size(60, 13)
        Me.lblDropDownValues.TabIndex = 5
        Me.lblDropDownValues.Text = "Description"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox1.Controls.Add(Me.SplitShowPermissions)
        Me.UiGroupBox1.Controls.Add(Me.chkEnabled)
        Me.UiGroupBox1.Controls.Add(Me.btnCancel)
        Me.UiGroupBox1.Controls.Add(Me.btnOk)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(937, 434)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'SplitShowPermissions
        '
        Me.SplitShowPermissions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitShowPermissions.BackColor = System.Drawing.Color.Transparent
        Me.SplitShowPermissions.Location = New System.Drawing.Point(3, 12)
        Me.SplitShowPermissions.Name = "SplitShowPermissions"
        '
        'SplitShowPermissions.Panel1
        '
        Me.SplitShowPermissions.Panel1.Controls.Add(Me.Label1)
        Me.SplitShowPermissions.Panel1.Controls.Add(Me.ParentComboBox)
        Me.SplitShowPermissions.Panel1.Controls.Add(Me.lblCode)
        Me.SplitShowPermissions.Panel1.Controls.Add(Me.lblDropDownValues)
        Me.SplitShowPermissions.Panel1.Controls.Add(Me.ParentComboLabel)
        Me.SplitShowPermissions.Panel1.Controls.Add(Me.txtName)
        Me.SplitShowPermissions.Panel1.Controls.Add(Me.txtDescription)
        Me.SplitShowPermissions.Panel1.Controls.Add(Me.txtCode)
        '
        'SplitShowPermissions.Panel2
        '
        Me.SplitShowPermissions.Panel2.Controls.Add(Me.EditAccess)
        Me.SplitShowPermissions.Size = New System.Drawing.Size(919, 366)
        Me.SplitShowPermissions.SplitterDistance = 456
        Me.SplitShowPermissions.TabIndex = 0
        '
        'ParentComboBox
        '
        Me.ParentComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ParentComboBox.Location = New System.Drawing.Point(71, 328)
        Me.ParentComboBox.Name = "ParentComboBox"
        Me.ParentComboBox.NullValueText = Nothing
        Me.ParentComboBox.Size = New System.Drawing.Size(369, 21)
        Me.ParentComboBox.TabIndex = 10
        Me.ParentComboBox.TabStop = False
        Me.ParentComboBox.Visible = False
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.Color.Transparent
        Me.lblCode.Location = New System.Drawing.Point(12, 49)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 13)
        Me.lblCode.TabIndex = 3
        Me.lblCode.Text = "Code:"
        Me.lblCode.Visible = False
        '
        'ParentComboLabel
        '
        Me.ParentComboLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ParentComboLabel.AutoSize = True
        Me.ParentComboLabel.BackColor = System.Drawing.Color.Transparent
        Me.ParentComboLabel.Location = New System.Drawing.Point(12, 330)
        Me.ParentComboLabel.Name = "ParentComboLabel"
        Me.ParentComboLabel.Size = New System.Drawing.Size(43, 13)
        Me.ParentComboLabel.TabIndex = 3
        Me.ParentComboLabel.Text = "Parent:"
        Me.ParentComboLabel.Visible = False
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(12, 16)
        Me.txtName.MaxLength = 32
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(429, 21)
        Me.txtName.TabIndex = 2
        Me.txtName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(12, 93)
        Me.txtDescription.MaxLength = 1024
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(429, 229)
        Me.txtDescription.TabIndex = 6
        Me.txtDescription.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtCode
        '
        Me.txtCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCode.Location = New System.Drawing.Point(54, 44)
        Me.txtCode.MaxLength = 2
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(386, 21)
        Me.txtCode.TabIndex = 4
        Me.txtCode.Visible = False
        Me.txtCode.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'EditAccess
        '
        Me.EditAccess.AlwaysHasCustomPermissions = True
        Me.EditAccess.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EditAccess.Appearance.Options.UseBackColor = True
        Me.EditAccess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditAccess.Location = New System.Drawing.Point(0, 0)
        Me.EditAccess.Name = "EditAccess"
        Me.EditAccess.ShowFilters = True
        Me.EditAccess.Size = New System.Drawing.Size(459, 366)
        Me.EditAccess.TabIndex = 0
        Me.EditAccess.UseCustomSettingsLabel = Nothing
        '
        'chkEnabled
        '
        Me.chkEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEnabled.BackColor = System.Drawing.Color.Transparent
        Me.chkEnabled.Checked = True
        Me.chkEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnabled.Location = New System.Drawing.Point(702, 398)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(58, 23)
        Me.chkEnabled.TabIndex = 7
        Me.chkEnabled.Text = "Enabled"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(847, 399)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(766, 399)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 8
        Me.btnOk.Text = "OK"
        Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'CreateItemForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(937, 434)
        Me.ControlBox = False
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CreateItemForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Simple Item"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.SplitShowPermissions.Panel1.ResumeLayout(False)
        Me.SplitShowPermissions.Panel1.PerformLayout()
        Me.SplitShowPermissions.Panel2.ResumeLayout(False)
        CType(Me.SplitShowPermissions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitShowPermissions.ResumeLayout(False)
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
    Friend WithEvents txtCode As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents ParentComboLabel As System.Windows.Forms.Label
    Friend WithEvents ParentComboBox As WellaBex.Application.ValueComboBox
    Friend WithEvents SplitShowPermissions As System.Windows.Forms.SplitContainer
    Friend WithEvents EditAccess As WellaBex.Application.EditAccess
End Class
