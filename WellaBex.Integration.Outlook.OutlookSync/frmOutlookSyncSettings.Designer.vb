<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOutlookSyncSettings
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numSyncInterval = New System.Windows.Forms.NumericUpDown()
        Me.numSyncBack = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numSyncForward = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblLastAnchor = New System.Windows.Forms.Label()
        Me.lblResetLastAnchor = New System.Windows.Forms.LinkLabel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkUseIncrementalSync = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.txtServerUrl = New System.Windows.Forms.TextBox()
        Me.chkDedupByEmail = New System.Windows.Forms.CheckBox()
        Me.chkDedupByFullName = New System.Windows.Forms.CheckBox()
        Me.chkAutoSync = New System.Windows.Forms.CheckBox()
        Me.lnkApiKeyCreate = New System.Windows.Forms.LinkLabel()
        Me.lnkApiKeyTest = New System.Windows.Forms.LinkLabel()
        Me.pnlConnectionOptionsLive = New System.Windows.Forms.Panel()
        Me.GroupBoxClarityConnection = New System.Windows.Forms.GroupBox()
        Me.optionConnectionLive = New System.Windows.Forms.RadioButton()
        Me.optionConnectionOffline = New System.Windows.Forms.RadioButton()
        Me.bgTestConnection = New System.ComponentModel.BackgroundWorker()
        Me.pnlLiveOptions = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        CType(Me.numSyncInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSyncBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSyncForward, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.pnlConnectionOptionsLive.SuspendLayout()
        Me.GroupBoxClarityConnection.SuspendLayout()
        Me.pnlLiveOptions.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(145, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "min"
        '
        'numSyncInterval
        '
        Me.numSyncInterval.Location = New System.Drawing.Point(97, 9)
        Me.numSyncInterval.Name = "numSyncInterval"
        Me.numSyncInterval.Size = New System.Drawing.Size(42, 20)
        Me.numSyncInterval.TabIndex = 1
        Me.numSyncInterval.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'numSyncBack
        '
        Me.numSyncBack.Location = New System.Drawing.Point(241, 36)
        Me.numSyncBack.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numSyncBack.Name = "numSyncBack"
        Me.numSyncBack.Size = New System.Drawing.Size(42, 20)
        Me.numSyncBack.TabIndex = 4
        Me.numSyncBack.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(219, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Sync past task and appointment back, up to:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(289, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "days"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(289, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "days"
        '
        'numSyncForward
        '
        Me.numSyncForward.Location = New System.Drawing.Point(241, 62)
        Me.numSyncForward.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numSyncForward.Name = "numSyncForward"
        Me.numSyncForward.Size = New System.Drawing.Size(42, 20)
        Me.numSyncForward.TabIndex = 7
        Me.numSyncForward.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(199, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Sync future task and appointment, up to:"
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Location = New System.Drawing.Point(430, 10)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 2
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(430, 42)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(187, 3)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Last sync"
        '
        'lblLastAnchor
        '
        Me.lblLastAnchor.AutoSize = True
        Me.lblLastAnchor.Location = New System.Drawing.Point(245, 3)
        Me.lblLastAnchor.Margin = New System.Windows.Forms.Padding(3)
        Me.lblLastAnchor.Name = "lblLastAnchor"
        Me.lblLastAnchor.Size = New System.Drawing.Size(40, 13)
        Me.lblLastAnchor.TabIndex = 3
        Me.lblLastAnchor.Text = "(never)"
        '
        'lblResetLastAnchor
        '
        Me.lblResetLastAnchor.AutoSize = True
        Me.lblResetLastAnchor.Location = New System.Drawing.Point(291, 3)
        Me.lblResetLastAnchor.Margin = New System.Windows.Forms.Padding(3)
        Me.lblResetLastAnchor.Name = "lblResetLastAnchor"
        Me.lblResetLastAnchor.Size = New System.Drawing.Size(35, 13)
        Me.lblResetLastAnchor.TabIndex = 0
        Me.lblResetLastAnchor.TabStop = True
        Me.lblResetLastAnchor.Text = "Reset"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.chkUseIncrementalSync)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label6)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblLastAnchor)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblResetLastAnchor)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 135)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(428, 23)
        Me.FlowLayoutPanel1.TabIndex = 11
        '
        'chkUseIncrementalSync
        '
        Me.chkUseIncrementalSync.AutoSize = True
        Me.chkUseIncrementalSync.Checked = My.MySettings.Default.OutlookSyncAnchorUse
        Me.chkUseIncrementalSync.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "OutlookSyncAnchorUse", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkUseIncrementalSync.Location = New System.Drawing.Point(3, 3)
        Me.chkUseIncrementalSync.Name = "chkUseIncrementalSync"
        Me.chkUseIncrementalSync.Size = New System.Drawing.Size(178, 17)
        Me.chkUseIncrementalSync.TabIndex = 1
        Me.chkUseIncrementalSync.Text = "Use incremental synchronization"
        Me.chkUseIncrementalSync.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Wellabex Server url:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Database name"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(9, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "API key"
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "DbServerApiKey", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TextBox2.Location = New System.Drawing.Point(120, 52)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(229, 20)
        Me.TextBox2.TabIndex = 6
        Me.TextBox2.Text = My.MySettings.Default.DbServerApiKey
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "DbServerDbName", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TextBox1.Location = New System.Drawing.Point(120, 29)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(229, 20)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Text = My.MySettings.Default.DbServerDbName
        '
        'txtServerUrl
        '
        Me.txtServerUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServerUrl.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "DbServerUrl", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtServerUrl.Location = New System.Drawing.Point(120, 3)
        Me.txtServerUrl.Name = "txtServerUrl"
        Me.txtServerUrl.Size = New System.Drawing.Size(229, 20)
        Me.txtServerUrl.TabIndex = 1
        Me.txtServerUrl.Text = My.MySettings.Default.DbServerUrl
        '
        'chkDedupByEmail
        '
        Me.chkDedupByEmail.AutoSize = True
        Me.chkDedupByEmail.Checked = My.MySettings.Default.OutlookSyncDedupContactsByEmail
        Me.chkDedupByEmail.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "OutlookSyncDedupContactsByEmail", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkDedupByEmail.Location = New System.Drawing.Point(19, 112)
        Me.chkDedupByEmail.Name = "chkDedupByEmail"
        Me.chkDedupByEmail.Size = New System.Drawing.Size(199, 17)
        Me.chkDedupByEmail.TabIndex = 10
        Me.chkDedupByEmail.Text = "De-duplicate contacts by same email"
        Me.chkDedupByEmail.UseVisualStyleBackColor = True
        '
        'chkDedupByFullName
        '
        Me.chkDedupByFullName.AutoSize = True
        Me.chkDedupByFullName.Checked = My.MySettings.Default.OutlookSyncDedupContactsByName
        Me.chkDedupByFullName.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "OutlookSyncDedupContactsByName", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkDedupByFullName.Location = New System.Drawing.Point(19, 89)
        Me.chkDedupByFullName.Name = "chkDedupByFullName"
        Me.chkDedupByFullName.Size = New System.Drawing.Size(220, 17)
        Me.chkDedupByFullName.TabIndex = 9
        Me.chkDedupByFullName.Text = "De-duplicate contacts by same Full name"
        Me.chkDedupByFullName.UseVisualStyleBackColor = True
        '
        'chkAutoSync
        '
        Me.chkAutoSync.AutoSize = True
        Me.chkAutoSync.Checked = My.MySettings.Default.OulookSyncAutoStart
        Me.chkAutoSync.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "OulookSyncAutoStart", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkAutoSync.Location = New System.Drawing.Point(18, 10)
        Me.chkAutoSync.Name = "chkAutoSync"
        Me.chkAutoSync.Size = New System.Drawing.Size(73, 17)
        Me.chkAutoSync.TabIndex = 0
        Me.chkAutoSync.Text = "Auto-sync"
        Me.chkAutoSync.UseVisualStyleBackColor = True
        '
        'lnkApiKeyCreate
        '
        Me.lnkApiKeyCreate.AutoSize = True
        Me.lnkApiKeyCreate.Location = New System.Drawing.Point(55, 55)
        Me.lnkApiKeyCreate.Margin = New System.Windows.Forms.Padding(3)
        Me.lnkApiKeyCreate.Name = "lnkApiKeyCreate"
        Me.lnkApiKeyCreate.Size = New System.Drawing.Size(44, 13)
        Me.lnkApiKeyCreate.TabIndex = 5
        Me.lnkApiKeyCreate.TabStop = True
        Me.lnkApiKeyCreate.Text = "Create.."
        '
        'lnkApiKeyTest
        '
        Me.lnkApiKeyTest.AutoSize = True
        Me.lnkApiKeyTest.Location = New System.Drawing.Point(9, 78)
        Me.lnkApiKeyTest.Margin = New System.Windows.Forms.Padding(3)
        Me.lnkApiKeyTest.Name = "lnkApiKeyTest"
        Me.lnkApiKeyTest.Size = New System.Drawing.Size(236, 13)
        Me.lnkApiKeyTest.TabIndex = 7
        Me.lnkApiKeyTest.TabStop = True
        Me.lnkApiKeyTest.Text = "Test Wellabex Live connection with this API key"
        '
        'pnlConnectionOptionsLive
        '
        Me.pnlConnectionOptionsLive.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlConnectionOptionsLive.Controls.Add(Me.txtServerUrl)
        Me.pnlConnectionOptionsLive.Controls.Add(Me.TextBox2)
        Me.pnlConnectionOptionsLive.Controls.Add(Me.Label7)
        Me.pnlConnectionOptionsLive.Controls.Add(Me.lnkApiKeyTest)
        Me.pnlConnectionOptionsLive.Controls.Add(Me.TextBox1)
        Me.pnlConnectionOptionsLive.Controls.Add(Me.Label8)
        Me.pnlConnectionOptionsLive.Controls.Add(Me.Label9)
        Me.pnlConnectionOptionsLive.Controls.Add(Me.lnkApiKeyCreate)
        Me.pnlConnectionOptionsLive.Enabled = False
        Me.pnlConnectionOptionsLive.Location = New System.Drawing.Point(6, 64)
        Me.pnlConnectionOptionsLive.Name = "pnlConnectionOptionsLive"
        Me.pnlConnectionOptionsLive.Size = New System.Drawing.Size(357, 100)
        Me.pnlConnectionOptionsLive.TabIndex = 2
        '
        'GroupBoxClarityConnection
        '
        Me.GroupBoxClarityConnection.Controls.Add(Me.optionConnectionLive)
        Me.GroupBoxClarityConnection.Controls.Add(Me.optionConnectionOffline)
        Me.GroupBoxClarityConnection.Controls.Add(Me.pnlConnectionOptionsLive)
        Me.GroupBoxClarityConnection.Location = New System.Drawing.Point(31, 10)
        Me.GroupBoxClarityConnection.Name = "GroupBoxClarityConnection"
        Me.GroupBoxClarityConnection.Size = New System.Drawing.Size(381, 170)
        Me.GroupBoxClarityConnection.TabIndex = 0
        Me.GroupBoxClarityConnection.TabStop = False
        Me.GroupBoxClarityConnection.Text = "Define Wellabex connection settings:"
        '
        'optionConnectionLive
        '
        Me.optionConnectionLive.AutoSize = True
        Me.optionConnectionLive.Location = New System.Drawing.Point(11, 41)
        Me.optionConnectionLive.Name = "optionConnectionLive"
        Me.optionConnectionLive.Size = New System.Drawing.Size(148, 17)
        Me.optionConnectionLive.TabIndex = 1
        Me.optionConnectionLive.TabStop = True
        Me.optionConnectionLive.Text = "Connect to Wellabex Live"
        Me.optionConnectionLive.UseVisualStyleBackColor = True
        '
        'optionConnectionOffline
        '
        Me.optionConnectionOffline.AutoSize = True
        Me.optionConnectionOffline.Location = New System.Drawing.Point(11, 20)
        Me.optionConnectionOffline.Name = "optionConnectionOffline"
        Me.optionConnectionOffline.Size = New System.Drawing.Size(319, 17)
        Me.optionConnectionOffline.TabIndex = 0
        Me.optionConnectionOffline.TabStop = True
        Me.optionConnectionOffline.Text = "Connect to Wellabex Offline (must be installed for current user)"
        Me.optionConnectionOffline.UseVisualStyleBackColor = True
        '
        'bgTestConnection
        '
        '
        'pnlLiveOptions
        '
        Me.pnlLiveOptions.Controls.Add(Me.chkAutoSync)
        Me.pnlLiveOptions.Controls.Add(Me.chkDedupByFullName)
        Me.pnlLiveOptions.Controls.Add(Me.FlowLayoutPanel1)
        Me.pnlLiveOptions.Controls.Add(Me.chkDedupByEmail)
        Me.pnlLiveOptions.Controls.Add(Me.numSyncInterval)
        Me.pnlLiveOptions.Controls.Add(Me.Label1)
        Me.pnlLiveOptions.Controls.Add(Me.Label5)
        Me.pnlLiveOptions.Controls.Add(Me.Label2)
        Me.pnlLiveOptions.Controls.Add(Me.Label3)
        Me.pnlLiveOptions.Controls.Add(Me.numSyncBack)
        Me.pnlLiveOptions.Controls.Add(Me.numSyncForward)
        Me.pnlLiveOptions.Controls.Add(Me.Label4)
        Me.pnlLiveOptions.Enabled = False
        Me.pnlLiveOptions.Location = New System.Drawing.Point(6, 59)
        Me.pnlLiveOptions.Name = "pnlLiveOptions"
        Me.pnlLiveOptions.Size = New System.Drawing.Size(369, 172)
        Me.pnlLiveOptions.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.pnlLiveOptions)
        Me.GroupBox1.Location = New System.Drawing.Point(31, 195)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(474, 231)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options for synchronization with Live"
        '
        'Label10
        '
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.Location = New System.Drawing.Point(8, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(460, 40)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Options below do not apply when connected to Wellabex Offline. For Offline, se" & _
    "t Outlook sync options on its own ""Synchronize with mail system"" form."
        '
        'frmOutlookSyncSettings
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(517, 438)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBoxClarityConnection)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmOutlookSyncSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mail System Sync Settings"
        CType(Me.numSyncInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSyncBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSyncForward, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.pnlConnectionOptionsLive.ResumeLayout(False)
        Me.pnlConnectionOptionsLive.PerformLayout()
        Me.GroupBoxClarityConnection.ResumeLayout(False)
        Me.GroupBoxClarityConnection.PerformLayout()
        Me.pnlLiveOptions.ResumeLayout(False)
        Me.pnlLiveOptions.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numSyncInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAutoSync As System.Windows.Forms.CheckBox
    Friend WithEvents numSyncBack As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numSyncForward As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents chkDedupByFullName As System.Windows.Forms.CheckBox
    Friend WithEvents chkDedupByEmail As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseIncrementalSync As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblLastAnchor As System.Windows.Forms.Label
    Friend WithEvents lblResetLastAnchor As System.Windows.Forms.LinkLabel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtServerUrl As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents lnkApiKeyCreate As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkApiKeyTest As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlConnectionOptionsLive As System.Windows.Forms.Panel
    Friend WithEvents GroupBoxClarityConnection As System.Windows.Forms.GroupBox
    Friend WithEvents optionConnectionLive As System.Windows.Forms.RadioButton
    Friend WithEvents optionConnectionOffline As System.Windows.Forms.RadioButton
    Friend WithEvents bgTestConnection As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlLiveOptions As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
