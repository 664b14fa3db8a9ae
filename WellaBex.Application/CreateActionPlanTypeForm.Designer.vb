<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateActionPlanTypeForm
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
        Dim dgvActivities_Layout_0 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreateActionPlanTypeForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblDropDownValues = New System.Windows.Forms.Label
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox
        Me.dgvActivities = New WellaBex.WinControls.SafeGridEX
        Me.btnRemoveActivity = New Janus.Windows.EditControls.UIButton
        Me.btnAddActivity = New Janus.Windows.EditControls.UIButton
        Me.chkEnabled = New Janus.Windows.EditControls.UICheckBox
        Me.btnCancel = New Janus.Windows.EditControls.UIButton
        Me.btnOk = New Janus.Windows.EditControls.UIButton
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtName = New Janus.Windows.GridEX.EditControls.EditBox
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.dgvActivities, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.ControlContainer
        Me.UiGroupBox1.Controls.Add(Me.dgvActivities)
        Me.UiGroupBox1.Controls.Add(Me.btnRemoveActivity)
        Me.UiGroupBox1.Controls.Add(Me.btnAddActivity)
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
        Me.UiGroupBox1.Size = New System.Drawing.Size(494, 349)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'dgvActivities
        '
        Me.dgvActivities.AllowColumnDrag = False
        Me.dgvActivities.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.dgvActivities.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvActivities.ColumnAutoResize = True
        Me.dgvActivities.DynamicFiltering = True
        Me.dgvActivities.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dgvActivities.GroupByBoxVisible = False
        dgvActivities_Layout_0.Description = "Default"
        dgvActivities_Layout_0.IsCurrentLayout = True
        dgvActivities_Layout_0.Key = "Default"
        dgvActivities_Layout_0.LayoutString = resources.GetString("dgvActivities_Layout_0.LayoutString")
        Me.dgvActivities.Layouts.AddRange(New Janus.Windows.GridEX.GridEXLayout() {dgvActivities_Layout_0})
        Me.dgvActivities.Location = New System.Drawing.Point(12, 124)
        Me.dgvActivities.Name = "dgvActivities"
        Me.dgvActivities.Size = New System.Drawing.Size(464, 141)
        Me.dgvActivities.TabIndex = 10
        Me.dgvActivities.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'btnRemoveActivity
        '
        Me.btnRemoveActivity.Location = New System.Drawing.Point(119, 100)
        Me.btnRemoveActivity.Name = "btnRemoveActivity"
        Me.btnRemoveActivity.Size = New System.Drawing.Size(100, 17)
        Me.btnRemoveActivity.TabIndex = 5
        Me.btnRemoveActivity.Text = "Remove Activity"
        Me.btnRemoveActivity.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'btnAddActivity
        '
        Me.btnAddActivity.Location = New System.Drawing.Point(13, 100)
        Me.btnAddActivity.Name = "btnAddActivity"
        Me.btnAddActivity.Size = New System.Drawing.Size(100, 17)
        Me.btnAddActivity.TabIndex = 4
        Me.btnAddActivity.Text = "Add Activity"
        Me.btnAddActivity.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkEnabled
        '
        Me.chkEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEnabled.BackColor = System.Drawing.Color.Transparent
        Me.chkEnabled.Checked = True
        Me.chkEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnabled.Location = New System.Drawing.Point(418, 271)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(58, 23)
        Me.chkEnabled.TabIndex = 7
        Me.chkEnabled.Text = "Enabled"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(401, 314)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(320, 314)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 8
        Me.btnOk.Text = "OK"
        Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(12, 65)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(464, 21)
        Me.txtDescription.TabIndex = 3
        Me.txtDescription.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(12, 25)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(464, 21)
        Me.txtName.TabIndex = 1
        Me.txtName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'CreateActionPlanTypeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(494, 349)
        Me.ControlBox = False
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CreateActionPlanTypeForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create ActionPlanType"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        CType(Me.dgvActivities, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents btnRemoveActivity As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnAddActivity As Janus.Windows.EditControls.UIButton
    Friend WithEvents dgvActivities As WellaBex.WinControls.SafeGridEX
End Class
