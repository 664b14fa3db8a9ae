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
        Me.chkDedupByEmail = New System.Windows.Forms.CheckBox()
        Me.chkDedupByFullName = New System.Windows.Forms.CheckBox()
        Me.chkAutoSync = New System.Windows.Forms.CheckBox()
        CType(Me.numSyncInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSyncBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSyncForward, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(135, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "min"
        '
        'numSyncInterval
        '
        Me.numSyncInterval.Location = New System.Drawing.Point(87, 12)
        Me.numSyncInterval.Name = "numSyncInterval"
        Me.numSyncInterval.Size = New System.Drawing.Size(42, 20)
        Me.numSyncInterval.TabIndex = 1
        Me.numSyncInterval.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'numSyncBack
        '
        Me.numSyncBack.Location = New System.Drawing.Point(241, 40)
        Me.numSyncBack.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numSyncBack.Name = "numSyncBack"
        Me.numSyncBack.Size = New System.Drawing.Size(42, 20)
        Me.numSyncBack.TabIndex = 4
        Me.numSyncBack.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(219, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Sync past task and appointment back, up to:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(289, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "days"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(289, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "days"
        '
        'numSyncForward
        '
        Me.numSyncForward.Location = New System.Drawing.Point(241, 66)
        Me.numSyncForward.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numSyncForward.Name = "numSyncForward"
        Me.numSyncForward.Size = New System.Drawing.Size(42, 20)
        Me.numSyncForward.TabIndex = 7
        Me.numSyncForward.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(199, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Sync future task and appointment, up to:"
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOk.Location = New System.Drawing.Point(365, 10)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 11
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(365, 42)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 12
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
        Me.Label6.TabIndex = 3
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
        Me.lblResetLastAnchor.TabIndex = 13
        Me.lblResetLastAnchor.TabStop = True
        Me.lblResetLastAnchor.Text = "Reset"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.chkUseIncrementalSync)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label6)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblLastAnchor)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblResetLastAnchor)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 139)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(428, 23)
        Me.FlowLayoutPanel1.TabIndex = 14
        '
        'chkUseIncrementalSync
        '
        Me.chkUseIncrementalSync.AutoSize = True
        Me.chkUseIncrementalSync.Checked = My.MySettings.Default.OutlookSyncAnchorUse
        Me.chkUseIncrementalSync.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "OutlookSyncAnchorUse", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkUseIncrementalSync.Location = New System.Drawing.Point(3, 3)
        Me.chkUseIncrementalSync.Name = "chkUseIncrementalSync"
        Me.chkUseIncrementalSync.Size = New System.Drawing.Size(178, 17)
        Me.chkUseIncrementalSync.TabIndex = 10
        Me.chkUseIncrementalSync.Text = "Use incremental synchronization"
        Me.chkUseIncrementalSync.UseVisualStyleBackColor = True
        '
        'chkDedupByEmail
        '
        Me.chkDedupByEmail.AutoSize = True
        Me.chkDedupByEmail.Checked = My.MySettings.Default.OutlookSyncDedupContactsByEmail
        Me.chkDedupByEmail.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "OutlookSyncDedupContactsByEmail", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkDedupByEmail.Location = New System.Drawing.Point(19, 116)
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
        Me.chkDedupByFullName.Location = New System.Drawing.Point(19, 93)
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
        Me.chkAutoSync.Location = New System.Drawing.Point(18, 14)
        Me.chkAutoSync.Name = "chkAutoSync"
        Me.chkAutoSync.Size = New System.Drawing.Size(73, 17)
        Me.chkAutoSync.TabIndex = 0
        Me.chkAutoSync.Text = "Auto-sync"
        Me.chkAutoSync.UseVisualStyleBackColor = True
        '
        'frmOutlookSyncSettings
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(452, 174)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.numSyncForward)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.numSyncBack)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.numSyncInterval)
        Me.Controls.Add(Me.chkDedupByEmail)
        Me.Controls.Add(Me.chkDedupByFullName)
        Me.Controls.Add(Me.chkAutoSync)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmOutlookSyncSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mail System Sync Settings"
        CType(Me.numSyncInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSyncBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSyncForward, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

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

End Class
