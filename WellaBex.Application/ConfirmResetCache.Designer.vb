<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfirmResetCache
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
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox
        Me.chkQuotations = New Janus.Windows.EditControls.UICheckBox
        Me.chkOpportunities = New Janus.Windows.EditControls.UICheckBox
        Me.chkCampaigns = New Janus.Windows.EditControls.UICheckBox
        Me.chkCases = New Janus.Windows.EditControls.UICheckBox
        Me.chkTasks = New Janus.Windows.EditControls.UICheckBox
        Me.chkLeads = New Janus.Windows.EditControls.UICheckBox
        Me.chkOrders = New Janus.Windows.EditControls.UICheckBox
        Me.chkContacts = New Janus.Windows.EditControls.UICheckBox
        Me.chkAccounts = New Janus.Windows.EditControls.UICheckBox
        Me.btnCancel = New Janus.Windows.EditControls.UIButton
        Me.btnOk = New Janus.Windows.EditControls.UIButton
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox1.Controls.Add(Me.chkQuotations)
        Me.UiGroupBox1.Controls.Add(Me.chkOpportunities)
        Me.UiGroupBox1.Controls.Add(Me.chkCampaigns)
        Me.UiGroupBox1.Controls.Add(Me.chkCases)
        Me.UiGroupBox1.Controls.Add(Me.chkTasks)
        Me.UiGroupBox1.Controls.Add(Me.chkLeads)
        Me.UiGroupBox1.Controls.Add(Me.chkOrders)
        Me.UiGroupBox1.Controls.Add(Me.chkContacts)
        Me.UiGroupBox1.Controls.Add(Me.chkAccounts)
        Me.UiGroupBox1.Controls.Add(Me.btnCancel)
        Me.UiGroupBox1.Controls.Add(Me.btnOk)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(328, 126)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'chkQuotations
        '
        Me.chkQuotations.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkQuotations.BackColor = System.Drawing.Color.Transparent
        Me.chkQuotations.Checked = True
        Me.chkQuotations.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkQuotations.Location = New System.Drawing.Point(171, 27)
        Me.chkQuotations.Name = "chkQuotations"
        Me.chkQuotations.Size = New System.Drawing.Size(88, 18)
        Me.chkQuotations.TabIndex = 3
        Me.chkQuotations.Text = "Quotations"
        Me.chkQuotations.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkOpportunities
        '
        Me.chkOpportunities.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOpportunities.BackColor = System.Drawing.Color.Transparent
        Me.chkOpportunities.Checked = True
        Me.chkOpportunities.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOpportunities.Location = New System.Drawing.Point(171, 3)
        Me.chkOpportunities.Name = "chkOpportunities"
        Me.chkOpportunities.Size = New System.Drawing.Size(88, 18)
        Me.chkOpportunities.TabIndex = 1
        Me.chkOpportunities.Text = "Opportunities"
        Me.chkOpportunities.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCampaigns
        '
        Me.chkCampaigns.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCampaigns.BackColor = System.Drawing.Color.Transparent
        Me.chkCampaigns.Location = New System.Drawing.Point(265, 3)
        Me.chkCampaigns.Name = "chkCampaigns"
        Me.chkCampaigns.Size = New System.Drawing.Size(88, 18)
        Me.chkCampaigns.TabIndex = 5
        Me.chkCampaigns.Text = "Campaigns"
        Me.chkCampaigns.Visible = False
        Me.chkCampaigns.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCases
        '
        Me.chkCases.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCases.BackColor = System.Drawing.Color.Transparent
        Me.chkCases.Location = New System.Drawing.Point(265, 27)
        Me.chkCases.Name = "chkCases"
        Me.chkCases.Size = New System.Drawing.Size(88, 18)
        Me.chkCases.TabIndex = 7
        Me.chkCases.Text = "Cases"
        Me.chkCases.Visible = False
        Me.chkCases.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkTasks
        '
        Me.chkTasks.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTasks.BackColor = System.Drawing.Color.Transparent
        Me.chkTasks.Location = New System.Drawing.Point(265, 51)
        Me.chkTasks.Name = "chkTasks"
        Me.chkTasks.Size = New System.Drawing.Size(88, 18)
        Me.chkTasks.TabIndex = 8
        Me.chkTasks.Text = "Tasks"
        Me.chkTasks.Visible = False
        Me.chkTasks.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkLeads
        '
        Me.chkLeads.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLeads.BackColor = System.Drawing.Color.Transparent
        Me.chkLeads.Checked = True
        Me.chkLeads.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLeads.Location = New System.Drawing.Point(171, 51)
        Me.chkLeads.Name = "chkLeads"
        Me.chkLeads.Size = New System.Drawing.Size(88, 18)
        Me.chkLeads.TabIndex = 6
        Me.chkLeads.Text = "Leads"
        Me.chkLeads.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkOrders
        '
        Me.chkOrders.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOrders.BackColor = System.Drawing.Color.Transparent
        Me.chkOrders.Checked = True
        Me.chkOrders.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOrders.Location = New System.Drawing.Point(66, 51)
        Me.chkOrders.Name = "chkOrders"
        Me.chkOrders.Size = New System.Drawing.Size(88, 18)
        Me.chkOrders.TabIndex = 4
        Me.chkOrders.Text = "Sales"
        Me.chkOrders.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkContacts
        '
        Me.chkContacts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkContacts.BackColor = System.Drawing.Color.Transparent
        Me.chkContacts.Checked = True
        Me.chkContacts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkContacts.Location = New System.Drawing.Point(66, 27)
        Me.chkContacts.Name = "chkContacts"
        Me.chkContacts.Size = New System.Drawing.Size(88, 18)
        Me.chkContacts.TabIndex = 2
        Me.chkContacts.Text = "Contacts"
        Me.chkContacts.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkAccounts
        '
        Me.chkAccounts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAccounts.BackColor = System.Drawing.Color.Transparent
        Me.chkAccounts.Checked = True
        Me.chkAccounts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAccounts.Location = New System.Drawing.Point(66, 3)
        Me.chkAccounts.Name = "chkAccounts"
        Me.chkAccounts.Size = New System.Drawing.Size(88, 18)
        Me.chkAccounts.TabIndex = 0
        Me.chkAccounts.Text = "Accounts"
        Me.chkAccounts.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(171, 91)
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
        Me.btnOk.Location = New System.Drawing.Point(90, 91)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "OK"
        Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'ConfirmResetCache
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(328, 126)
        Me.ControlBox = False
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfirmResetCache"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Confirm Reset Cache"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents chkQuotations As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkOpportunities As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkContacts As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkAccounts As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkOrders As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkCampaigns As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkCases As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkLeads As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkTasks As Janus.Windows.EditControls.UICheckBox
End Class
