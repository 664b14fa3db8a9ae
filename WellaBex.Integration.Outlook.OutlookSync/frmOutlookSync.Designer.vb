<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOutlookSync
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOutlookSync))
        Me.btnStart = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkImportNewContacts = New System.Windows.Forms.CheckBox
        Me.chkImportNewMeetingsFromOutlook = New System.Windows.Forms.CheckBox
        Me.chkImportNewTasks = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.chkExportNewMeetingsToOutlook = New System.Windows.Forms.CheckBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.tblDetails = New System.Windows.Forms.TableLayoutPanel
        Me.groupDeleteInOutlook = New System.Windows.Forms.GroupBox
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.chkToOutlookDeleteMeetings = New System.Windows.Forms.CheckBox
        Me.CheckBox12 = New System.Windows.Forms.CheckBox
        Me.groupDeleteInClarity = New System.Windows.Forms.GroupBox
        Me.chkFromOutlookDeleteContacts = New System.Windows.Forms.CheckBox
        Me.chkFromOutlookDeleteMeetings = New System.Windows.Forms.CheckBox
        Me.chkFromOutlookDeleteTasks = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.CheckBox13 = New System.Windows.Forms.CheckBox
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.chkToOutlookUpdateMeetings = New System.Windows.Forms.CheckBox
        Me.CheckBox15 = New System.Windows.Forms.CheckBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.chkFromOutlookUpdateContacts = New System.Windows.Forms.CheckBox
        Me.chkFromOutlookUpdateMeetings = New System.Windows.Forms.CheckBox
        Me.chkFromOutlookUpdateTasks = New System.Windows.Forms.CheckBox
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.cmdSettings = New System.Windows.Forms.Button
        Me.tmrRetry = New System.Windows.Forms.Timer(Me.components)
        Me.btnDetail = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.TextBox
        Me.pgstatus = New System.Windows.Forms.ProgressBar
        Me.notifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.lblAutoSyncSuspended = New System.Windows.Forms.Label
        Me.panelHeaderHigh = New System.Windows.Forms.FlowLayoutPanel
        Me.lblAutoSync = New System.Windows.Forms.Label
        Me.panelHeaderLow = New System.Windows.Forms.FlowLayoutPanel
        Me.chkMirrorMeetingsFromOutlook = New System.Windows.Forms.CheckBox
        Me.chkAutoClose = New System.Windows.Forms.CheckBox
        Me.lblDateRange = New System.Windows.Forms.LinkLabel
        Me.chkUseGoogleCalendar = New System.Windows.Forms.CheckBox
        Me.chkUseBeta = New System.Windows.Forms.CheckBox
        Me.tmrAutoSync = New System.Windows.Forms.Timer(Me.components)
        Me.lnkShowSyncLog = New System.Windows.Forms.LinkLabel
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tblDetails.SuspendLayout()
        Me.groupDeleteInOutlook.SuspendLayout()
        Me.groupDeleteInClarity.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.panelHeaderHigh.SuspendLayout()
        Me.panelHeaderLow.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnStart
        '
        Me.btnStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStart.Location = New System.Drawing.Point(562, 2)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(87, 23)
        Me.btnStart.TabIndex = 5
        Me.btnStart.Text = "Start >>"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(562, 87)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(87, 23)
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkImportNewContacts)
        Me.GroupBox1.Controls.Add(Me.chkImportNewMeetingsFromOutlook)
        Me.GroupBox1.Controls.Add(Me.chkImportNewTasks)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(316, 84)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Import new items from mail system"
        '
        'chkImportNewContacts
        '
        Me.chkImportNewContacts.AutoSize = True
        Me.chkImportNewContacts.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.ImportNewContactsFromOutlook
        Me.chkImportNewContacts.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "ImportNewContactsFromOutlook", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkImportNewContacts.Location = New System.Drawing.Point(9, 19)
        Me.chkImportNewContacts.Name = "chkImportNewContacts"
        Me.chkImportNewContacts.Size = New System.Drawing.Size(69, 17)
        Me.chkImportNewContacts.TabIndex = 0
        Me.chkImportNewContacts.Text = "Contacts"
        Me.chkImportNewContacts.UseVisualStyleBackColor = True
        '
        'chkImportNewMeetingsFromOutlook
        '
        Me.chkImportNewMeetingsFromOutlook.AutoSize = True
        Me.chkImportNewMeetingsFromOutlook.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.ImportNewMeetingsFromOutlook
        Me.chkImportNewMeetingsFromOutlook.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImportNewMeetingsFromOutlook.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "ImportNewMeetingsFromOutlook", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkImportNewMeetingsFromOutlook.Location = New System.Drawing.Point(9, 65)
        Me.chkImportNewMeetingsFromOutlook.Name = "chkImportNewMeetingsFromOutlook"
        Me.chkImportNewMeetingsFromOutlook.Size = New System.Drawing.Size(69, 17)
        Me.chkImportNewMeetingsFromOutlook.TabIndex = 2
        Me.chkImportNewMeetingsFromOutlook.Text = "Meetings"
        Me.chkImportNewMeetingsFromOutlook.UseVisualStyleBackColor = True
        '
        'chkImportNewTasks
        '
        Me.chkImportNewTasks.AutoSize = True
        Me.chkImportNewTasks.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.ImportNewTasksFromOutlook
        Me.chkImportNewTasks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImportNewTasks.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "ImportNewTasksFromOutlook", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkImportNewTasks.Location = New System.Drawing.Point(9, 42)
        Me.chkImportNewTasks.Name = "chkImportNewTasks"
        Me.chkImportNewTasks.Size = New System.Drawing.Size(53, 17)
        Me.chkImportNewTasks.TabIndex = 1
        Me.chkImportNewTasks.Text = "Tasks"
        Me.chkImportNewTasks.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.CheckBox4)
        Me.GroupBox2.Controls.Add(Me.chkExportNewMeetingsToOutlook)
        Me.GroupBox2.Controls.Add(Me.CheckBox6)
        Me.GroupBox2.Location = New System.Drawing.Point(325, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(317, 84)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Export new items to mail system"
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.ExportNewContactsToOutlook
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "ExportNewContactsToOutlook", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckBox4.Location = New System.Drawing.Point(9, 19)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(69, 17)
        Me.CheckBox4.TabIndex = 0
        Me.CheckBox4.Text = "Contacts"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'chkExportNewMeetingsToOutlook
        '
        Me.chkExportNewMeetingsToOutlook.AutoSize = True
        Me.chkExportNewMeetingsToOutlook.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.ExportNewMeetingsToOutlook
        Me.chkExportNewMeetingsToOutlook.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExportNewMeetingsToOutlook.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "ExportNewMeetingsToOutlook", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkExportNewMeetingsToOutlook.Location = New System.Drawing.Point(9, 65)
        Me.chkExportNewMeetingsToOutlook.Name = "chkExportNewMeetingsToOutlook"
        Me.chkExportNewMeetingsToOutlook.Size = New System.Drawing.Size(69, 17)
        Me.chkExportNewMeetingsToOutlook.TabIndex = 2
        Me.chkExportNewMeetingsToOutlook.Text = "Meetings"
        Me.chkExportNewMeetingsToOutlook.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.ExportNewTasksToOutlook
        Me.CheckBox6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox6.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "ExportNewTasksToOutlook", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckBox6.Location = New System.Drawing.Point(9, 42)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(53, 17)
        Me.CheckBox6.TabIndex = 1
        Me.CheckBox6.Text = "Tasks"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'tblDetails
        '
        Me.tblDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblDetails.ColumnCount = 2
        Me.tblDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblDetails.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblDetails.Controls.Add(Me.groupDeleteInOutlook, 1, 1)
        Me.tblDetails.Controls.Add(Me.groupDeleteInClarity, 0, 1)
        Me.tblDetails.Controls.Add(Me.GroupBox1, 0, 0)
        Me.tblDetails.Controls.Add(Me.GroupBox2, 1, 0)
        Me.tblDetails.Controls.Add(Me.GroupBox5, 1, 2)
        Me.tblDetails.Controls.Add(Me.GroupBox6, 0, 2)
        Me.tblDetails.Location = New System.Drawing.Point(12, 149)
        Me.tblDetails.Name = "tblDetails"
        Me.tblDetails.RowCount = 3
        Me.tblDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tblDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tblDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tblDetails.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblDetails.Size = New System.Drawing.Size(645, 298)
        Me.tblDetails.TabIndex = 10
        '
        'groupDeleteInOutlook
        '
        Me.groupDeleteInOutlook.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupDeleteInOutlook.Controls.Add(Me.CheckBox10)
        Me.groupDeleteInOutlook.Controls.Add(Me.chkToOutlookDeleteMeetings)
        Me.groupDeleteInOutlook.Controls.Add(Me.CheckBox12)
        Me.groupDeleteInOutlook.Location = New System.Drawing.Point(325, 93)
        Me.groupDeleteInOutlook.Name = "groupDeleteInOutlook"
        Me.groupDeleteInOutlook.Size = New System.Drawing.Size(317, 84)
        Me.groupDeleteInOutlook.TabIndex = 4
        Me.groupDeleteInOutlook.TabStop = False
        Me.groupDeleteInOutlook.Text = "Delete in mail system"
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.ToOutlookDeleteContacts
        Me.CheckBox10.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "ToOutlookDeleteContacts", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckBox10.Location = New System.Drawing.Point(9, 19)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(69, 17)
        Me.CheckBox10.TabIndex = 0
        Me.CheckBox10.Text = "Contacts"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'chkToOutlookDeleteMeetings
        '
        Me.chkToOutlookDeleteMeetings.AutoSize = True
        Me.chkToOutlookDeleteMeetings.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.ToOutlookDeleteMeetings
        Me.chkToOutlookDeleteMeetings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkToOutlookDeleteMeetings.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "ToOutlookDeleteMeetings", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkToOutlookDeleteMeetings.Location = New System.Drawing.Point(9, 65)
        Me.chkToOutlookDeleteMeetings.Name = "chkToOutlookDeleteMeetings"
        Me.chkToOutlookDeleteMeetings.Size = New System.Drawing.Size(69, 17)
        Me.chkToOutlookDeleteMeetings.TabIndex = 2
        Me.chkToOutlookDeleteMeetings.Text = "Meetings"
        Me.chkToOutlookDeleteMeetings.UseVisualStyleBackColor = True
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.ToOutlookDeleteTasks
        Me.CheckBox12.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox12.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "ToOutlookDeleteTasks", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckBox12.Location = New System.Drawing.Point(9, 42)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(53, 17)
        Me.CheckBox12.TabIndex = 1
        Me.CheckBox12.Text = "Tasks"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'groupDeleteInClarity
        '
        Me.groupDeleteInClarity.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupDeleteInClarity.Controls.Add(Me.chkFromOutlookDeleteContacts)
        Me.groupDeleteInClarity.Controls.Add(Me.chkFromOutlookDeleteMeetings)
        Me.groupDeleteInClarity.Controls.Add(Me.chkFromOutlookDeleteTasks)
        Me.groupDeleteInClarity.Location = New System.Drawing.Point(3, 93)
        Me.groupDeleteInClarity.Name = "groupDeleteInClarity"
        Me.groupDeleteInClarity.Size = New System.Drawing.Size(316, 84)
        Me.groupDeleteInClarity.TabIndex = 2
        Me.groupDeleteInClarity.TabStop = False
        Me.groupDeleteInClarity.Text = "Delete when deleted in mail system"
        Me.groupDeleteInClarity.Visible = False
        '
        'chkFromOutlookDeleteContacts
        '
        Me.chkFromOutlookDeleteContacts.AutoSize = True
        Me.chkFromOutlookDeleteContacts.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.FromOutlookDeleteContacts
        Me.chkFromOutlookDeleteContacts.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "FromOutlookDeleteContacts", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFromOutlookDeleteContacts.Enabled = False
        Me.chkFromOutlookDeleteContacts.Location = New System.Drawing.Point(9, 19)
        Me.chkFromOutlookDeleteContacts.Name = "chkFromOutlookDeleteContacts"
        Me.chkFromOutlookDeleteContacts.Size = New System.Drawing.Size(69, 17)
        Me.chkFromOutlookDeleteContacts.TabIndex = 0
        Me.chkFromOutlookDeleteContacts.Text = "Contacts"
        Me.chkFromOutlookDeleteContacts.UseVisualStyleBackColor = True
        '
        'chkFromOutlookDeleteMeetings
        '
        Me.chkFromOutlookDeleteMeetings.AutoSize = True
        Me.chkFromOutlookDeleteMeetings.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.FromOutlookDeleteMeetings
        Me.chkFromOutlookDeleteMeetings.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "FromOutlookDeleteMeetings", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFromOutlookDeleteMeetings.Enabled = False
        Me.chkFromOutlookDeleteMeetings.Location = New System.Drawing.Point(9, 65)
        Me.chkFromOutlookDeleteMeetings.Name = "chkFromOutlookDeleteMeetings"
        Me.chkFromOutlookDeleteMeetings.Size = New System.Drawing.Size(69, 17)
        Me.chkFromOutlookDeleteMeetings.TabIndex = 2
        Me.chkFromOutlookDeleteMeetings.Text = "Meetings"
        Me.chkFromOutlookDeleteMeetings.UseVisualStyleBackColor = True
        '
        'chkFromOutlookDeleteTasks
        '
        Me.chkFromOutlookDeleteTasks.AutoSize = True
        Me.chkFromOutlookDeleteTasks.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.FromOutlookDeleteTasks
        Me.chkFromOutlookDeleteTasks.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "FromOutlookDeleteTasks", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFromOutlookDeleteTasks.Enabled = False
        Me.chkFromOutlookDeleteTasks.Location = New System.Drawing.Point(9, 42)
        Me.chkFromOutlookDeleteTasks.Name = "chkFromOutlookDeleteTasks"
        Me.chkFromOutlookDeleteTasks.Size = New System.Drawing.Size(53, 17)
        Me.chkFromOutlookDeleteTasks.TabIndex = 1
        Me.chkFromOutlookDeleteTasks.Text = "Tasks"
        Me.chkFromOutlookDeleteTasks.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.CheckBox13)
        Me.GroupBox5.Controls.Add(Me.CheckBox7)
        Me.GroupBox5.Controls.Add(Me.chkToOutlookUpdateMeetings)
        Me.GroupBox5.Controls.Add(Me.CheckBox15)
        Me.GroupBox5.Location = New System.Drawing.Point(325, 183)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(317, 114)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Update in mail system"
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.ToOutlookUpdateContacts
        Me.CheckBox13.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox13.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "ToOutlookUpdateContacts", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckBox13.Location = New System.Drawing.Point(9, 19)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(69, 17)
        Me.CheckBox13.TabIndex = 0
        Me.CheckBox13.Text = "Contacts"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.OutlookSyncOverwriteContactFileAs
        Me.CheckBox7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox7.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "OutlookSyncOverwriteContactFileAs", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckBox7.Location = New System.Drawing.Point(9, 88)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(175, 17)
        Me.CheckBox7.TabIndex = 2
        Me.CheckBox7.Text = "Overwrite 'File As' for Contacts"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'chkToOutlookUpdateMeetings
        '
        Me.chkToOutlookUpdateMeetings.AutoSize = True
        Me.chkToOutlookUpdateMeetings.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.ToOutlookUpdateMeetings
        Me.chkToOutlookUpdateMeetings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkToOutlookUpdateMeetings.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "ToOutlookUpdateMeetings", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkToOutlookUpdateMeetings.Location = New System.Drawing.Point(9, 65)
        Me.chkToOutlookUpdateMeetings.Name = "chkToOutlookUpdateMeetings"
        Me.chkToOutlookUpdateMeetings.Size = New System.Drawing.Size(69, 17)
        Me.chkToOutlookUpdateMeetings.TabIndex = 2
        Me.chkToOutlookUpdateMeetings.Text = "Meetings"
        Me.chkToOutlookUpdateMeetings.UseVisualStyleBackColor = True
        '
        'CheckBox15
        '
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.ToOutlookUpdateTasks
        Me.CheckBox15.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox15.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "ToOutlookUpdateTasks", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckBox15.Location = New System.Drawing.Point(9, 42)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(53, 17)
        Me.CheckBox15.TabIndex = 1
        Me.CheckBox15.Text = "Tasks"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.chkFromOutlookUpdateContacts)
        Me.GroupBox6.Controls.Add(Me.chkFromOutlookUpdateMeetings)
        Me.GroupBox6.Controls.Add(Me.chkFromOutlookUpdateTasks)
        Me.GroupBox6.Location = New System.Drawing.Point(3, 183)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(316, 114)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Update when updated in mail system"
        '
        'chkFromOutlookUpdateContacts
        '
        Me.chkFromOutlookUpdateContacts.AutoSize = True
        Me.chkFromOutlookUpdateContacts.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.FromOutlookUpdateContacts
        Me.chkFromOutlookUpdateContacts.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "FromOutlookUpdateContacts", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFromOutlookUpdateContacts.Location = New System.Drawing.Point(9, 19)
        Me.chkFromOutlookUpdateContacts.Name = "chkFromOutlookUpdateContacts"
        Me.chkFromOutlookUpdateContacts.Size = New System.Drawing.Size(69, 17)
        Me.chkFromOutlookUpdateContacts.TabIndex = 0
        Me.chkFromOutlookUpdateContacts.Text = "Contacts"
        Me.chkFromOutlookUpdateContacts.UseVisualStyleBackColor = True
        '
        'chkFromOutlookUpdateMeetings
        '
        Me.chkFromOutlookUpdateMeetings.AutoSize = True
        Me.chkFromOutlookUpdateMeetings.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.FromOutlookUpdateMeetings
        Me.chkFromOutlookUpdateMeetings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFromOutlookUpdateMeetings.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "FromOutlookUpdateMeetings", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFromOutlookUpdateMeetings.Location = New System.Drawing.Point(9, 65)
        Me.chkFromOutlookUpdateMeetings.Name = "chkFromOutlookUpdateMeetings"
        Me.chkFromOutlookUpdateMeetings.Size = New System.Drawing.Size(69, 17)
        Me.chkFromOutlookUpdateMeetings.TabIndex = 2
        Me.chkFromOutlookUpdateMeetings.Text = "Meetings"
        Me.chkFromOutlookUpdateMeetings.UseVisualStyleBackColor = True
        '
        'chkFromOutlookUpdateTasks
        '
        Me.chkFromOutlookUpdateTasks.AutoSize = True
        Me.chkFromOutlookUpdateTasks.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.FromOutlookUpdateTasks
        Me.chkFromOutlookUpdateTasks.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "FromOutlookUpdateTasks", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFromOutlookUpdateTasks.Location = New System.Drawing.Point(9, 42)
        Me.chkFromOutlookUpdateTasks.Name = "chkFromOutlookUpdateTasks"
        Me.chkFromOutlookUpdateTasks.Size = New System.Drawing.Size(53, 17)
        Me.chkFromOutlookUpdateTasks.TabIndex = 1
        Me.chkFromOutlookUpdateTasks.Text = "Tasks"
        Me.chkFromOutlookUpdateTasks.UseVisualStyleBackColor = True
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        '
        'cmdSettings
        '
        Me.cmdSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSettings.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdSettings.Location = New System.Drawing.Point(562, 58)
        Me.cmdSettings.Name = "cmdSettings"
        Me.cmdSettings.Size = New System.Drawing.Size(87, 23)
        Me.cmdSettings.TabIndex = 7
        Me.cmdSettings.Text = "Settings"
        Me.cmdSettings.UseVisualStyleBackColor = True
        '
        'tmrRetry
        '
        Me.tmrRetry.Interval = 1000
        '
        'btnDetail
        '
        Me.btnDetail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDetail.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDetail.Location = New System.Drawing.Point(562, 29)
        Me.btnDetail.Name = "btnDetail"
        Me.btnDetail.Size = New System.Drawing.Size(87, 23)
        Me.btnDetail.TabIndex = 6
        Me.btnDetail.Text = "Details >>"
        Me.btnDetail.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblStatus.Location = New System.Drawing.Point(12, 34)
        Me.lblStatus.Multiline = True
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.lblStatus.Size = New System.Drawing.Size(524, 54)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.Text = "Synchronization Status..."
        '
        'pgstatus
        '
        Me.pgstatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgstatus.Location = New System.Drawing.Point(12, 18)
        Me.pgstatus.Name = "pgstatus"
        Me.pgstatus.Size = New System.Drawing.Size(524, 18)
        Me.pgstatus.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pgstatus.TabIndex = 2
        '
        'notifyIcon
        '
        Me.notifyIcon.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.notifyIcon.BalloonTipTitle = "Wellabex Outlook sync"
        Me.notifyIcon.Icon = CType(resources.GetObject("notifyIcon.Icon"), System.Drawing.Icon)
        Me.notifyIcon.Text = "Wellabex Outlook sync"
        '
        'lblAutoSyncSuspended
        '
        Me.lblAutoSyncSuspended.AutoSize = True
        Me.lblAutoSyncSuspended.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblAutoSyncSuspended.ForeColor = System.Drawing.Color.Blue
        Me.lblAutoSyncSuspended.Location = New System.Drawing.Point(155, 0)
        Me.lblAutoSyncSuspended.Name = "lblAutoSyncSuspended"
        Me.lblAutoSyncSuspended.Size = New System.Drawing.Size(206, 13)
        Me.lblAutoSyncSuspended.TabIndex = 1
        Me.lblAutoSyncSuspended.Text = "Auto-sync SUSPENDED until you click '{0}'"
        Me.lblAutoSyncSuspended.Visible = False
        '
        'panelHeaderHigh
        '
        Me.panelHeaderHigh.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelHeaderHigh.Controls.Add(Me.lblAutoSync)
        Me.panelHeaderHigh.Controls.Add(Me.lblAutoSyncSuspended)
        Me.panelHeaderHigh.Location = New System.Drawing.Point(12, 2)
        Me.panelHeaderHigh.Name = "panelHeaderHigh"
        Me.panelHeaderHigh.Size = New System.Drawing.Size(524, 18)
        Me.panelHeaderHigh.TabIndex = 11
        '
        'lblAutoSync
        '
        Me.lblAutoSync.AutoSize = True
        Me.lblAutoSync.DataBindings.Add(New System.Windows.Forms.Binding("Visible", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "OulookSyncAutoStart", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.lblAutoSync.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblAutoSync.ForeColor = System.Drawing.Color.Blue
        Me.lblAutoSync.Location = New System.Drawing.Point(3, 0)
        Me.lblAutoSync.Name = "lblAutoSync"
        Me.lblAutoSync.Size = New System.Drawing.Size(146, 13)
        Me.lblAutoSync.TabIndex = 0
        Me.lblAutoSync.Text = "Auto-sync every {0} minutes"
        Me.lblAutoSync.Visible = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.OulookSyncAutoStart
        '
        'panelHeaderLow
        '
        Me.panelHeaderLow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelHeaderLow.Controls.Add(Me.chkMirrorMeetingsFromOutlook)
        Me.panelHeaderLow.Controls.Add(Me.chkAutoClose)
        Me.panelHeaderLow.Controls.Add(Me.lblDateRange)
        Me.panelHeaderLow.Controls.Add(Me.lnkShowSyncLog)
        Me.panelHeaderLow.Controls.Add(Me.chkUseGoogleCalendar)
        Me.panelHeaderLow.Location = New System.Drawing.Point(12, 94)
        Me.panelHeaderLow.Name = "panelHeaderLow"
        Me.panelHeaderLow.Size = New System.Drawing.Size(524, 49)
        Me.panelHeaderLow.TabIndex = 12
        '
        'chkMirrorMeetingsFromOutlook
        '
        Me.chkMirrorMeetingsFromOutlook.AutoSize = True
        Me.chkMirrorMeetingsFromOutlook.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.MirrorMeetingsFromOutlook
        Me.chkMirrorMeetingsFromOutlook.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "MirrorMeetingsFromOutlook", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkMirrorMeetingsFromOutlook.Location = New System.Drawing.Point(3, 3)
        Me.chkMirrorMeetingsFromOutlook.Name = "chkMirrorMeetingsFromOutlook"
        Me.chkMirrorMeetingsFromOutlook.Size = New System.Drawing.Size(411, 17)
        Me.chkMirrorMeetingsFromOutlook.TabIndex = 9
        Me.chkMirrorMeetingsFromOutlook.Text = "Mirror meetings from mail system (meetings will NOT be exported to mail system)"
        Me.chkMirrorMeetingsFromOutlook.UseVisualStyleBackColor = True
        '
        'chkAutoClose
        '
        Me.chkAutoClose.AutoSize = True
        Me.chkAutoClose.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.OutlookSyncAutoClose
        Me.chkAutoClose.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "OutlookSyncAutoClose", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkAutoClose.Location = New System.Drawing.Point(3, 26)
        Me.chkAutoClose.Name = "chkAutoClose"
        Me.chkAutoClose.Size = New System.Drawing.Size(134, 17)
        Me.chkAutoClose.TabIndex = 3
        Me.chkAutoClose.Text = "Auto Close when done"
        Me.chkAutoClose.UseVisualStyleBackColor = True
        '
        'lblDateRange
        '
        Me.lblDateRange.AutoSize = True
        Me.lblDateRange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblDateRange.ForeColor = System.Drawing.Color.Blue
        Me.lblDateRange.Location = New System.Drawing.Point(143, 26)
        Me.lblDateRange.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblDateRange.Name = "lblDateRange"
        Me.lblDateRange.Size = New System.Drawing.Size(125, 13)
        Me.lblDateRange.TabIndex = 2
        Me.lblDateRange.TabStop = True
        Me.lblDateRange.Text = "Calendar: {0:d} to {1:d}"
        '
        'chkUseGoogleCalendar
        '
        Me.chkUseGoogleCalendar.AutoSize = True
        Me.chkUseGoogleCalendar.Checked = Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default.OutlookSyncUseGoogle
        Me.chkUseGoogleCalendar.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Global.WellaBex.Integration.Outlook.OutlookSync.My.MySettings.Default, "OutlookSyncUseGoogle", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkUseGoogleCalendar.Location = New System.Drawing.Point(330, 26)
        Me.chkUseGoogleCalendar.Name = "chkUseGoogleCalendar"
        Me.chkUseGoogleCalendar.Size = New System.Drawing.Size(191, 17)
        Me.chkUseGoogleCalendar.TabIndex = 4
        Me.chkUseGoogleCalendar.Text = "Test: use Google Calendar instead"
        Me.chkUseGoogleCalendar.UseVisualStyleBackColor = True
        Me.chkUseGoogleCalendar.Visible = False
        '
        'chkUseBeta
        '
        Me.chkUseBeta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUseBeta.AutoSize = True
        Me.chkUseBeta.Checked = True
        Me.chkUseBeta.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseBeta.Location = New System.Drawing.Point(546, 120)
        Me.chkUseBeta.Name = "chkUseBeta"
        Me.chkUseBeta.Size = New System.Drawing.Size(111, 17)
        Me.chkUseBeta.TabIndex = 13
        Me.chkUseBeta.Text = "Use beta routines"
        Me.chkUseBeta.UseVisualStyleBackColor = True
        '
        'tmrAutoSync
        '
        Me.tmrAutoSync.Interval = 60000
        '
        'lnkShowSyncLog
        '
        Me.lnkShowSyncLog.AutoSize = True
        Me.lnkShowSyncLog.Location = New System.Drawing.Point(274, 26)
        Me.lnkShowSyncLog.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lnkShowSyncLog.Name = "lnkShowSyncLog"
        Me.lnkShowSyncLog.Size = New System.Drawing.Size(50, 13)
        Me.lnkShowSyncLog.TabIndex = 10
        Me.lnkShowSyncLog.TabStop = True
        Me.lnkShowSyncLog.Text = "Sync Log"
        '
        'frmOutlookSync
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(661, 452)
        Me.Controls.Add(Me.chkUseBeta)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.panelHeaderLow)
        Me.Controls.Add(Me.panelHeaderHigh)
        Me.Controls.Add(Me.pgstatus)
        Me.Controls.Add(Me.btnDetail)
        Me.Controls.Add(Me.tblDetails)
        Me.Controls.Add(Me.cmdSettings)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.btnStart)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(330, 115)
        Me.Name = "frmOutlookSync"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wellabex Mail System Synchronization {0}"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tblDetails.ResumeLayout(False)
        Me.groupDeleteInOutlook.ResumeLayout(False)
        Me.groupDeleteInOutlook.PerformLayout()
        Me.groupDeleteInClarity.ResumeLayout(False)
        Me.groupDeleteInClarity.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.panelHeaderHigh.ResumeLayout(False)
        Me.panelHeaderHigh.PerformLayout()
        Me.panelHeaderLow.ResumeLayout(False)
        Me.panelHeaderLow.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents chkImportNewContacts As System.Windows.Forms.CheckBox
    Friend WithEvents chkImportNewTasks As System.Windows.Forms.CheckBox
    Friend WithEvents chkImportNewMeetingsFromOutlook As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tblDetails As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportNewMeetingsToOutlook As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents groupDeleteInOutlook As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents chkToOutlookDeleteMeetings As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents groupDeleteInClarity As System.Windows.Forms.GroupBox
    Friend WithEvents chkFromOutlookDeleteContacts As System.Windows.Forms.CheckBox
    Friend WithEvents chkFromOutlookDeleteMeetings As System.Windows.Forms.CheckBox
    Friend WithEvents chkFromOutlookDeleteTasks As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents chkToOutlookUpdateMeetings As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox15 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents chkFromOutlookUpdateContacts As System.Windows.Forms.CheckBox
    Friend WithEvents chkFromOutlookUpdateMeetings As System.Windows.Forms.CheckBox
    Friend WithEvents chkFromOutlookUpdateTasks As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSettings As System.Windows.Forms.Button
    Friend WithEvents chkUseGoogleCalendar As System.Windows.Forms.CheckBox
    Friend WithEvents tmrRetry As System.Windows.Forms.Timer
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMirrorMeetingsFromOutlook As System.Windows.Forms.CheckBox
    Friend WithEvents btnDetail As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.TextBox
    Friend WithEvents pgstatus As System.Windows.Forms.ProgressBar
    Friend WithEvents notifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents chkAutoClose As System.Windows.Forms.CheckBox
    Friend WithEvents lblAutoSync As System.Windows.Forms.Label
    Friend WithEvents lblAutoSyncSuspended As System.Windows.Forms.Label
    Friend WithEvents panelHeaderHigh As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents panelHeaderLow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblDateRange As System.Windows.Forms.LinkLabel
    Friend WithEvents chkUseBeta As System.Windows.Forms.CheckBox
    Friend WithEvents tmrAutoSync As System.Windows.Forms.Timer
    Friend WithEvents lnkShowSyncLog As System.Windows.Forms.LinkLabel
End Class
