<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConvertLeadForm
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
    Me.btnOK = New Janus.Windows.EditControls.UIButton()
    Me.gbSqlServer = New Janus.Windows.EditControls.UIGroupBox()
    Me.txtAccountName = New Janus.Windows.GridEX.EditControls.EditBox()
    Me.txtContactName = New Janus.Windows.GridEX.EditControls.EditBox()
    Me.lblPassword = New System.Windows.Forms.Label()
    Me.lblAccountOwner = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.lblUserName = New System.Windows.Forms.Label()
    Me.btnCancel = New Janus.Windows.EditControls.UIButton()
    Me.chbCreateOpportunity = New Janus.Windows.EditControls.UICheckBox()
    Me.lblUserId = New System.Windows.Forms.Label()
    Me.cmbUserID = New WellaBex.Application.UsersComboBox()
    Me.chkOpenContactAfterConvert = New Janus.Windows.EditControls.UICheckBox()
    CType(Me.gbSqlServer, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.gbSqlServer.SuspendLayout()
    Me.SuspendLayout()
    '
    'btnOK
    '
    Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnOK.Location = New System.Drawing.Point(153, 216)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(90, 23)
    Me.btnOK.TabIndex = 5
    Me.btnOK.Text = "Convert"
    Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
    '
    'gbSqlServer
    '
    Me.gbSqlServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.gbSqlServer.BackColor = System.Drawing.Color.Transparent
    Me.gbSqlServer.Controls.Add(Me.txtAccountName)
    Me.gbSqlServer.Controls.Add(Me.txtContactName)
    Me.gbSqlServer.Controls.Add(Me.lblPassword)
    Me.gbSqlServer.Controls.Add(Me.lblAccountOwner)
    Me.gbSqlServer.Controls.Add(Me.Label2)
    Me.gbSqlServer.Controls.Add(Me.lblUserName)
    Me.gbSqlServer.Location = New System.Drawing.Point(12, 12)
    Me.gbSqlServer.Name = "gbSqlServer"
    Me.gbSqlServer.Size = New System.Drawing.Size(373, 111)
    Me.gbSqlServer.TabIndex = 0
    Me.gbSqlServer.Text = "Convert this lead to Account and Contact:"
    Me.gbSqlServer.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
    '
    'txtAccountName
    '
    Me.txtAccountName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtAccountName.Location = New System.Drawing.Point(81, 22)
    Me.txtAccountName.Name = "txtAccountName"
    Me.txtAccountName.ReadOnly = True
    Me.txtAccountName.Size = New System.Drawing.Size(268, 20)
    Me.txtAccountName.TabIndex = 1
    Me.txtAccountName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
    '
    'txtContactName
    '
    Me.txtContactName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtContactName.Location = New System.Drawing.Point(81, 74)
    Me.txtContactName.Name = "txtContactName"
    Me.txtContactName.ReadOnly = True
    Me.txtContactName.Size = New System.Drawing.Size(268, 20)
    Me.txtContactName.TabIndex = 5
    Me.txtContactName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
    '
    'lblPassword
    '
    Me.lblPassword.AutoSize = True
    Me.lblPassword.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.lblPassword.Location = New System.Drawing.Point(19, 77)
    Me.lblPassword.Name = "lblPassword"
    Me.lblPassword.Size = New System.Drawing.Size(47, 13)
    Me.lblPassword.TabIndex = 4
    Me.lblPassword.Text = "Contact:"
    '
    'lblAccountOwner
    '
    Me.lblAccountOwner.AutoSize = True
    Me.lblAccountOwner.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.lblAccountOwner.Location = New System.Drawing.Point(104, 49)
    Me.lblAccountOwner.Name = "lblAccountOwner"
    Me.lblAccountOwner.Size = New System.Drawing.Size(137, 13)
    Me.lblAccountOwner.TabIndex = 3
    Me.lblAccountOwner.Text = "(account does not exist yet)"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.Label2.Location = New System.Drawing.Point(16, 49)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(82, 13)
    Me.Label2.TabIndex = 2
    Me.Label2.Text = "Account owner:"
    '
    'lblUserName
    '
    Me.lblUserName.AutoSize = True
    Me.lblUserName.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.lblUserName.Location = New System.Drawing.Point(14, 25)
    Me.lblUserName.Name = "lblUserName"
    Me.lblUserName.Size = New System.Drawing.Size(50, 13)
    Me.lblUserName.TabIndex = 0
    Me.lblUserName.Text = "Account:"
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Location = New System.Drawing.Point(271, 216)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(90, 23)
    Me.btnCancel.TabIndex = 6
    Me.btnCancel.Text = "Cancel"
    Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
    '
    'chbCreateOpportunity
    '
    Me.chbCreateOpportunity.BackColor = System.Drawing.Color.Transparent
    Me.chbCreateOpportunity.Location = New System.Drawing.Point(29, 129)
    Me.chbCreateOpportunity.Name = "chbCreateOpportunity"
    Me.chbCreateOpportunity.Size = New System.Drawing.Size(188, 18)
    Me.chbCreateOpportunity.TabIndex = 1
    Me.chbCreateOpportunity.Text = "Create Opportunity for this Contact"
    Me.chbCreateOpportunity.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
    '
    'lblUserId
    '
    Me.lblUserId.AutoSize = True
    Me.lblUserId.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.lblUserId.Location = New System.Drawing.Point(26, 169)
    Me.lblUserId.Name = "lblUserId"
    Me.lblUserId.Size = New System.Drawing.Size(65, 13)
    Me.lblUserId.TabIndex = 2
    Me.lblUserId.Text = "Assigned to:"
    '
    'cmbUserID
    '
    Me.cmbUserID.Location = New System.Drawing.Point(93, 165)
    Me.cmbUserID.Name = "cmbUserID"
    Me.cmbUserID.ShowIncludeAllSelector = False
    Me.cmbUserID.ShowNoChange = False
    Me.cmbUserID.ShowUsersMode = WellaBex.Application.ShowUsersMode.MyScope
    Me.cmbUserID.Size = New System.Drawing.Size(268, 20)
    Me.cmbUserID.TabIndex = 3
    Me.cmbUserID.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
    '
    'chkOpenContactAfterConvert
    '
    Me.chkOpenContactAfterConvert.BackColor = System.Drawing.Color.Transparent
    Me.chkOpenContactAfterConvert.Checked = My.MySettings.Default.OpenContactAfterLeadConversion
    Me.chkOpenContactAfterConvert.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "OpenContactAfterLeadConversion", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
    Me.chkOpenContactAfterConvert.Location = New System.Drawing.Point(29, 192)
    Me.chkOpenContactAfterConvert.Name = "chkOpenContactAfterConvert"
    Me.chkOpenContactAfterConvert.Size = New System.Drawing.Size(188, 18)
    Me.chkOpenContactAfterConvert.TabIndex = 4
    Me.chkOpenContactAfterConvert.Text = "Open Contact after conversion"
    Me.chkOpenContactAfterConvert.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
    '
    'ConvertLeadForm
    '
    Me.AcceptButton = Me.btnOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(408, 251)
    Me.Controls.Add(Me.chkOpenContactAfterConvert)
    Me.Controls.Add(Me.cmbUserID)
    Me.Controls.Add(Me.chbCreateOpportunity)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.lblUserId)
    Me.Controls.Add(Me.gbSqlServer)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.Name = "ConvertLeadForm"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Convert Lead"
    CType(Me.gbSqlServer, System.ComponentModel.ISupportInitialize).EndInit()
    Me.gbSqlServer.ResumeLayout(False)
    Me.gbSqlServer.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents btnOK As Janus.Windows.EditControls.UIButton
  Friend WithEvents gbSqlServer As Janus.Windows.EditControls.UIGroupBox
  Friend WithEvents txtAccountName As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents txtContactName As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents lblPassword As System.Windows.Forms.Label
  Friend WithEvents lblUserName As System.Windows.Forms.Label
  Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
  Friend WithEvents chbCreateOpportunity As Janus.Windows.EditControls.UICheckBox
  Friend WithEvents lblUserId As System.Windows.Forms.Label
  Friend WithEvents cmbUserID As UsersComboBox
  Friend WithEvents lblAccountOwner As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents chkOpenContactAfterConvert As Janus.Windows.EditControls.UICheckBox
End Class
