<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailConfig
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
        Me.components = New System.ComponentModel.Container()
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.cmdConfigure = New Janus.Windows.EditControls.UIButton()
        Me.optionLotusNotes = New Janus.Windows.EditControls.UIRadioButton()
        Me.optionSMTP = New Janus.Windows.EditControls.UIRadioButton()
        Me.optionGmail = New Janus.Windows.EditControls.UIRadioButton()
        Me.optionOutlook = New Janus.Windows.EditControls.UIRadioButton()
        Me.gbAbout = New Janus.Windows.EditControls.UIGroupBox()
        Me.btnOk = New Janus.Windows.EditControls.UIButton()
        Me.groupMailChimp = New Janus.Windows.EditControls.UIGroupBox()
        Me.cmdTestMailChimp = New Janus.Windows.EditControls.UIButton()
        Me.txtMailchimpApiKey = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.panelSmtpPassword = New Janus.Windows.EditControls.UIGroupBox()
        Me.cmdTestSmtp = New Janus.Windows.EditControls.UIButton()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Version = New System.Windows.Forms.Label()
        Me.panelSmtpParameters = New Janus.Windows.EditControls.UIGroupBox()
        Me.txtPort = New System.Windows.Forms.NumericUpDown()
        Me.chkUseTLS = New Janus.Windows.EditControls.UICheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLogin = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UiGroupBox2 = New Janus.Windows.EditControls.UIGroupBox()
        Me.numMinMassEmails = New System.Windows.Forms.NumericUpDown()
        Me.optionMassSendMailChimp = New Janus.Windows.EditControls.UIRadioButton()
        Me.optionMassSendSmtp = New Janus.Windows.EditControls.UIRadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkUseMassEmails = New Janus.Windows.EditControls.UICheckBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.chkEnableMeetingRequests = New Janus.Windows.EditControls.UICheckBox()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.gbAbout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbAbout.SuspendLayout()
        CType(Me.groupMailChimp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupMailChimp.SuspendLayout()
        CType(Me.panelSmtpPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelSmtpPassword.SuspendLayout()
        CType(Me.panelSmtpParameters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelSmtpParameters.SuspendLayout()
        CType(Me.txtPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox2.SuspendLayout()
        CType(Me.numMinMassEmails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox1.Controls.Add(Me.cmdConfigure)
        Me.UiGroupBox1.Controls.Add(Me.optionLotusNotes)
        Me.UiGroupBox1.Controls.Add(Me.optionSMTP)
        Me.UiGroupBox1.Controls.Add(Me.optionGmail)
        Me.UiGroupBox1.Controls.Add(Me.optionOutlook)
        Me.UiGroupBox1.Location = New System.Drawing.Point(35, 17)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(245, 109)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.Text = "How WellaBex should send emails"
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'cmdConfigure
        '
        Me.cmdConfigure.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdConfigure.Location = New System.Drawing.Point(164, 13)
        Me.cmdConfigure.Name = "cmdConfigure"
        Me.cmdConfigure.Size = New System.Drawing.Size(75, 46)
        Me.cmdConfigure.TabIndex = 2
        Me.cmdConfigure.Text = "Configure"
        Me.cmdConfigure.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'optionLotusNotes
        '
        Me.optionLotusNotes.BackColor = System.Drawing.Color.Transparent
        Me.optionLotusNotes.Location = New System.Drawing.Point(19, 35)
        Me.optionLotusNotes.Name = "optionLotusNotes"
        Me.optionLotusNotes.Size = New System.Drawing.Size(160, 23)
        Me.optionLotusNotes.TabIndex = 1
        Me.optionLotusNotes.Text = "With Lotus Notes/Domino"
        Me.optionLotusNotes.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'optionSMTP
        '
        Me.optionSMTP.BackColor = System.Drawing.Color.Transparent
        Me.optionSMTP.Location = New System.Drawing.Point(19, 81)
        Me.optionSMTP.Name = "optionSMTP"
        Me.optionSMTP.Size = New System.Drawing.Size(209, 23)
        Me.optionSMTP.TabIndex = 3
        Me.optionSMTP.Text = "Specify SMTP Parameters"
        Me.optionSMTP.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'optionGmail
        '
        Me.optionGmail.BackColor = System.Drawing.Color.Transparent
        Me.optionGmail.Location = New System.Drawing.Point(19, 59)
        Me.optionGmail.Name = "optionGmail"
        Me.optionGmail.Size = New System.Drawing.Size(104, 23)
        Me.optionGmail.TabIndex = 2
        Me.optionGmail.Text = "With Gmail"
        Me.optionGmail.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'optionOutlook
        '
        Me.optionOutlook.BackColor = System.Drawing.Color.Transparent
        Me.optionOutlook.Location = New System.Drawing.Point(19, 13)
        Me.optionOutlook.Name = "optionOutlook"
        Me.optionOutlook.Size = New System.Drawing.Size(104, 23)
        Me.optionOutlook.TabIndex = 0
        Me.optionOutlook.Text = "With Outlook"
        Me.optionOutlook.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'gbAbout
        '
        Me.gbAbout.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel3D
        Me.gbAbout.Controls.Add(Me.btnCancel)
        Me.gbAbout.Controls.Add(Me.btnOk)
        Me.gbAbout.Controls.Add(Me.groupMailChimp)
        Me.gbAbout.Controls.Add(Me.panelSmtpPassword)
        Me.gbAbout.Controls.Add(Me.panelSmtpParameters)
        Me.gbAbout.Controls.Add(Me.chkEnableMeetingRequests)
        Me.gbAbout.Controls.Add(Me.UiGroupBox2)
        Me.gbAbout.Controls.Add(Me.UiGroupBox1)
        Me.gbAbout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbAbout.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbAbout.Location = New System.Drawing.Point(0, 0)
        Me.gbAbout.Name = "gbAbout"
        Me.gbAbout.Size = New System.Drawing.Size(563, 300)
        Me.gbAbout.TabIndex = 2
        Me.gbAbout.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(392, 265)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "OK"
        Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'groupMailChimp
        '
        Me.groupMailChimp.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.groupMailChimp.Controls.Add(Me.cmdTestMailChimp)
        Me.groupMailChimp.Controls.Add(Me.txtMailchimpApiKey)
        Me.groupMailChimp.Controls.Add(Me.Label7)
        Me.groupMailChimp.Enabled = False
        Me.groupMailChimp.Location = New System.Drawing.Point(242, 257)
        Me.groupMailChimp.Name = "groupMailChimp"
        Me.groupMailChimp.Size = New System.Drawing.Size(123, 98)
        Me.groupMailChimp.TabIndex = 5
        Me.groupMailChimp.Text = "SMTP Email and Password"
        Me.groupMailChimp.Visible = False
        Me.groupMailChimp.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'cmdTestMailChimp
        '
        Me.cmdTestMailChimp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTestMailChimp.Enabled = False
        Me.cmdTestMailChimp.Location = New System.Drawing.Point(31, 71)
        Me.cmdTestMailChimp.Name = "cmdTestMailChimp"
        Me.cmdTestMailChimp.Size = New System.Drawing.Size(75, 23)
        Me.cmdTestMailChimp.TabIndex = 2
        Me.cmdTestMailChimp.Text = "Test"
        Me.cmdTestMailChimp.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'txtMailchimpApiKey
        '
        Me.txtMailchimpApiKey.Location = New System.Drawing.Point(101, 19)
        Me.txtMailchimpApiKey.Name = "txtMailchimpApiKey"
        Me.txtMailchimpApiKey.Size = New System.Drawing.Size(127, 20)
        Me.txtMailchimpApiKey.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "API key:"
        '
        'panelSmtpPassword
        '
        Me.panelSmtpPassword.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.panelSmtpPassword.Controls.Add(Me.cmdTestSmtp)
        Me.panelSmtpPassword.Controls.Add(Me.txtPassword)
        Me.panelSmtpPassword.Controls.Add(Me.txtEmail)
        Me.panelSmtpPassword.Controls.Add(Me.Label1)
        Me.panelSmtpPassword.Controls.Add(Me.Version)
        Me.panelSmtpPassword.Location = New System.Drawing.Point(302, 153)
        Me.panelSmtpPassword.Name = "panelSmtpPassword"
        Me.panelSmtpPassword.Size = New System.Drawing.Size(245, 98)
        Me.panelSmtpPassword.TabIndex = 4
        Me.panelSmtpPassword.Text = "SMTP Email and Password"
        Me.panelSmtpPassword.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'cmdTestSmtp
        '
        Me.cmdTestSmtp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTestSmtp.Location = New System.Drawing.Point(153, 71)
        Me.cmdTestSmtp.Name = "cmdTestSmtp"
        Me.cmdTestSmtp.Size = New System.Drawing.Size(75, 23)
        Me.cmdTestSmtp.TabIndex = 2
        Me.cmdTestSmtp.Text = "Test"
        Me.cmdTestSmtp.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(101, 45)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(127, 20)
        Me.txtPassword.TabIndex = 1
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(101, 19)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(127, 20)
        Me.txtEmail.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Password:"
        '
        'Version
        '
        Me.Version.AutoSize = True
        Me.Version.BackColor = System.Drawing.Color.Transparent
        Me.Version.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Version.Location = New System.Drawing.Point(12, 19)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(73, 13)
        Me.Version.TabIndex = 5
        Me.Version.Text = "Your Email:"
        '
        'panelSmtpParameters
        '
        Me.panelSmtpParameters.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.panelSmtpParameters.Controls.Add(Me.txtPort)
        Me.panelSmtpParameters.Controls.Add(Me.chkUseTLS)
        Me.panelSmtpParameters.Controls.Add(Me.Label3)
        Me.panelSmtpParameters.Controls.Add(Me.txtLogin)
        Me.panelSmtpParameters.Controls.Add(Me.Label4)
        Me.panelSmtpParameters.Controls.Add(Me.txtServer)
        Me.panelSmtpParameters.Controls.Add(Me.Label2)
        Me.panelSmtpParameters.Location = New System.Drawing.Point(302, 17)
        Me.panelSmtpParameters.Name = "panelSmtpParameters"
        Me.panelSmtpParameters.Size = New System.Drawing.Size(245, 130)
        Me.panelSmtpParameters.TabIndex = 3
        Me.panelSmtpParameters.Text = "SMTP connection parameters:"
        Me.panelSmtpParameters.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(101, 63)
        Me.txtPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(64, 20)
        Me.txtPort.TabIndex = 2
        '
        'chkUseTLS
        '
        Me.chkUseTLS.BackColor = System.Drawing.Color.Transparent
        Me.chkUseTLS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUseTLS.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.chkUseTLS.Location = New System.Drawing.Point(15, 42)
        Me.chkUseTLS.Name = "chkUseTLS"
        Me.chkUseTLS.Size = New System.Drawing.Size(101, 23)
        Me.chkUseTLS.TabIndex = 1
        Me.chkUseTLS.Text = "Use SSL"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Port Number"
        '
        'txtLogin
        '
        Me.txtLogin.Location = New System.Drawing.Point(101, 97)
        Me.txtLogin.Name = "txtLogin"
        Me.txtLogin.Size = New System.Drawing.Size(128, 20)
        Me.txtLogin.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Login:"
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(101, 19)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(128, 20)
        Me.txtServer.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Server:"
        '
        'UiGroupBox2
        '
        Me.UiGroupBox2.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox2.Controls.Add(Me.numMinMassEmails)
        Me.UiGroupBox2.Controls.Add(Me.optionMassSendMailChimp)
        Me.UiGroupBox2.Controls.Add(Me.optionMassSendSmtp)
        Me.UiGroupBox2.Controls.Add(Me.Label5)
        Me.UiGroupBox2.Controls.Add(Me.chkUseMassEmails)
        Me.UiGroupBox2.Location = New System.Drawing.Point(35, 142)
        Me.UiGroupBox2.Name = "UiGroupBox2"
        Me.UiGroupBox2.Size = New System.Drawing.Size(245, 109)
        Me.UiGroupBox2.TabIndex = 1
        Me.UiGroupBox2.Text = "Mass emails"
        Me.UiGroupBox2.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'numMinMassEmails
        '
        Me.numMinMassEmails.Location = New System.Drawing.Point(122, 49)
        Me.numMinMassEmails.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.numMinMassEmails.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numMinMassEmails.Name = "numMinMassEmails"
        Me.numMinMassEmails.Size = New System.Drawing.Size(44, 20)
        Me.numMinMassEmails.TabIndex = 2
        Me.numMinMassEmails.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'optionMassSendMailChimp
        '
        Me.optionMassSendMailChimp.BackColor = System.Drawing.Color.Transparent
        Me.optionMassSendMailChimp.Enabled = False
        Me.optionMassSendMailChimp.Location = New System.Drawing.Point(39, 84)
        Me.optionMassSendMailChimp.Name = "optionMassSendMailChimp"
        Me.optionMassSendMailChimp.Size = New System.Drawing.Size(160, 23)
        Me.optionMassSendMailChimp.TabIndex = 1
        Me.optionMassSendMailChimp.Text = "MailChimp (beta)"
        Me.optionMassSendMailChimp.Visible = False
        Me.optionMassSendMailChimp.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'optionMassSendSmtp
        '
        Me.optionMassSendSmtp.BackColor = System.Drawing.Color.Transparent
        Me.optionMassSendSmtp.Location = New System.Drawing.Point(39, 62)
        Me.optionMassSendSmtp.Name = "optionMassSendSmtp"
        Me.optionMassSendSmtp.Size = New System.Drawing.Size(104, 23)
        Me.optionMassSendSmtp.TabIndex = 0
        Me.optionMassSendSmtp.Text = "SMTP/Gmail"
        Me.optionMassSendSmtp.Visible = False
        Me.optionMassSendSmtp.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label5.Location = New System.Drawing.Point(47, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Threshold:"
        '
        'chkUseMassEmails
        '
        Me.chkUseMassEmails.BackColor = System.Drawing.Color.Transparent
        Me.chkUseMassEmails.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.chkUseMassEmails.Location = New System.Drawing.Point(16, 19)
        Me.chkUseMassEmails.Name = "chkUseMassEmails"
        Me.chkUseMassEmails.Size = New System.Drawing.Size(212, 24)
        Me.chkUseMassEmails.TabIndex = 1
        Me.chkUseMassEmails.Text = "Use mass email router (SMTP)"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'chkEnableMeetingRequests
        '
        Me.chkEnableMeetingRequests.BackColor = System.Drawing.Color.Transparent
        Me.chkEnableMeetingRequests.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.chkEnableMeetingRequests.Location = New System.Drawing.Point(49, 257)
        Me.chkEnableMeetingRequests.Name = "chkEnableMeetingRequests"
        Me.chkEnableMeetingRequests.Size = New System.Drawing.Size(165, 24)
        Me.chkEnableMeetingRequests.TabIndex = 2
        Me.chkEnableMeetingRequests.Text = "Enable meeting requests"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(473, 266)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'frmEmailConfig
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(563, 300)
        Me.Controls.Add(Me.gbAbout)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEmailConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure Email"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        CType(Me.gbAbout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbAbout.ResumeLayout(False)
        CType(Me.groupMailChimp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupMailChimp.ResumeLayout(False)
        Me.groupMailChimp.PerformLayout()
        CType(Me.panelSmtpPassword, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelSmtpPassword.ResumeLayout(False)
        Me.panelSmtpPassword.PerformLayout()
        CType(Me.panelSmtpParameters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelSmtpParameters.ResumeLayout(False)
        Me.panelSmtpParameters.PerformLayout()
        CType(Me.txtPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox2.ResumeLayout(False)
        Me.UiGroupBox2.PerformLayout()
        CType(Me.numMinMassEmails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents optionSMTP As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents optionGmail As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents optionOutlook As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents gbAbout As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents btnOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents panelSmtpPassword As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cmdTestSmtp As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents panelSmtpParameters As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents chkUseTLS As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLogin As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents optionLotusNotes As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents cmdConfigure As Janus.Windows.EditControls.UIButton
    Friend WithEvents chkUseMassEmails As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents numMinMassEmails As System.Windows.Forms.NumericUpDown
    Friend WithEvents optionMassSendMailChimp As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents optionMassSendSmtp As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents groupMailChimp As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cmdTestMailChimp As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtMailchimpApiKey As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkEnableMeetingRequests As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
End Class
