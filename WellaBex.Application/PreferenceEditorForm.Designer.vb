<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PreferenceEditorForm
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
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("General")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Calendars")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Search Panels")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PreferenceEditorForm))
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.btnRecreateCache = New Janus.Windows.EditControls.UIButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tvwNavigate = New System.Windows.Forms.TreeView()
        Me.tabEditor = New Janus.Windows.UI.Tab.UITab()
        Me.cbCulture = New System.Windows.Forms.ComboBox()
        Me.numMeetingMinutes = New System.Windows.Forms.NumericUpDown()
        Me.workingDayEndTime = New WellaBex.Application.TimeDropDown()
        Me.workingDayStartTime = New WellaBex.Application.TimeDropDown()
        Me.cbTimezone = New WellaBex.Application.NamedObjectsComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblLanguage = New System.Windows.Forms.Label()
        Me.lblDropDownValues = New System.Windows.Forms.Label()
        Me.EditAccessCalendar = New WellaBex.Application.EditAccess()
        Me.numAutoSearchAfterAddNew = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.numAutoSearchWhileType = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.btnOk = New Janus.Windows.EditControls.UIButton()
        Me.txtUserName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.UiTabPage1 = New Janus.Windows.UI.Tab.UITabPage()
        Me.chkShowCondensedDetails = New Janus.Windows.EditControls.UICheckBox()
        Me.chkEnabled = New Janus.Windows.EditControls.UICheckBox()
        Me.UiTabPage2 = New Janus.Windows.UI.Tab.UITabPage()
        Me.pageSearchPanels = New Janus.Windows.UI.Tab.UITabPage()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.tabEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEditor.SuspendLayout()
        CType(Me.numMeetingMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAutoSearchAfterAddNew, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAutoSearchWhileType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiTabPage1.SuspendLayout()
        Me.UiTabPage2.SuspendLayout()
        Me.pageSearchPanels.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox1.Controls.Add(Me.btnRecreateCache)
        Me.UiGroupBox1.Controls.Add(Me.SplitContainer1)
        Me.UiGroupBox1.Controls.Add(Me.btnCancel)
        Me.UiGroupBox1.Controls.Add(Me.btnOk)
        Me.UiGroupBox1.Controls.Add(Me.txtUserName)
        Me.UiGroupBox1.Controls.Add(Me.Label2)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(682, 546)
        Me.UiGroupBox1.TabIndex = 7
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'btnRecreateCache
        '
        Me.btnRecreateCache.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRecreateCache.Location = New System.Drawing.Point(15, 511)
        Me.btnRecreateCache.Name = "btnRecreateCache"
        Me.btnRecreateCache.Size = New System.Drawing.Size(154, 23)
        Me.btnRecreateCache.TabIndex = 30
        Me.btnRecreateCache.Text = "Recreate Cache"
        Me.btnRecreateCache.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 46)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvwNavigate)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tabEditor)
        Me.SplitContainer1.Size = New System.Drawing.Size(667, 444)
        Me.SplitContainer1.SplitterDistance = 136
        Me.SplitContainer1.TabIndex = 29
        '
        'tvwNavigate
        '
        Me.tvwNavigate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvwNavigate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwNavigate.FullRowSelect = True
        Me.tvwNavigate.HideSelection = False
        Me.tvwNavigate.Location = New System.Drawing.Point(0, 0)
        Me.tvwNavigate.Margin = New System.Windows.Forms.Padding(0)
        Me.tvwNavigate.Name = "tvwNavigate"
        TreeNode1.Name = "NodeGeneral"
        TreeNode1.Text = "General"
        TreeNode2.Name = "NodeCalendars"
        TreeNode2.Text = "Calendars"
        TreeNode3.Name = "NodeSearchPanels"
        TreeNode3.Text = "Search Panels"
        Me.tvwNavigate.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3})
        Me.tvwNavigate.PathSeparator = " - "
        Me.tvwNavigate.Scrollable = False
        Me.tvwNavigate.Size = New System.Drawing.Size(136, 444)
        Me.tvwNavigate.TabIndex = 2
        '
        'tabEditor
        '
        Me.tabEditor.BackColor = System.Drawing.Color.Transparent
        Me.tabEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabEditor.Location = New System.Drawing.Point(0, 0)
        Me.tabEditor.Margin = New System.Windows.Forms.Padding(0)
        Me.tabEditor.MultiLine = True
        Me.tabEditor.Name = "tabEditor"
        Me.tabEditor.Size = New System.Drawing.Size(527, 444)
        Me.tabEditor.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabEditor.TabIndex = 3
        Me.tabEditor.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.UiTabPage1, Me.UiTabPage2, Me.pageSearchPanels})
        Me.tabEditor.TabStop = False
        Me.tabEditor.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.Office2007
        '
        'cbCulture
        '
        Me.cbCulture.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCulture.FormattingEnabled = True
        Me.cbCulture.Items.AddRange(New Object() {"(default)", "English", "French"})
        Me.cbCulture.Location = New System.Drawing.Point(138, 217)
        Me.cbCulture.Name = "cbCulture"
        Me.cbCulture.Size = New System.Drawing.Size(90, 21)
        Me.cbCulture.TabIndex = 12
        '
        'numMeetingMinutes
        '
        Me.numMeetingMinutes.Increment = New Decimal(New Integer() {15, 0, 0, 0})
        Me.numMeetingMinutes.Location = New System.Drawing.Point(149, 173)
        Me.numMeetingMinutes.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numMeetingMinutes.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numMeetingMinutes.Name = "numMeetingMinutes"
        Me.numMeetingMinutes.Size = New System.Drawing.Size(40, 20)
        Me.numMeetingMinutes.TabIndex = 9
        Me.numMeetingMinutes.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'workingDayEndTime
        '
        Me.workingDayEndTime.Location = New System.Drawing.Point(138, 144)
        Me.workingDayEndTime.Name = "workingDayEndTime"
        Me.workingDayEndTime.Size = New System.Drawing.Size(90, 20)
        Me.workingDayEndTime.TabIndex = 7
        Me.workingDayEndTime.Text = "TimeDropDown1"
        Me.workingDayEndTime.Value = New Date(2015, 9, 18, 12, 14, 55, 923)
        Me.workingDayEndTime.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'workingDayStartTime
        '
        Me.workingDayStartTime.Location = New System.Drawing.Point(138, 118)
        Me.workingDayStartTime.Name = "workingDayStartTime"
        Me.workingDayStartTime.Size = New System.Drawing.Size(90, 20)
        Me.workingDayStartTime.TabIndex = 5
        Me.workingDayStartTime.Text = "TimeDropDown1"
        Me.workingDayStartTime.Value = New Date(2015, 9, 18, 12, 14, 55, 927)
        Me.workingDayStartTime.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'cbTimezone
        '
        Me.cbTimezone.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbTimezone.Location = New System.Drawing.Point(138, 19)
        Me.cbTimezone.Name = "cbTimezone"
        Me.cbTimezone.NullValueText = Nothing
        Me.cbTimezone.Size = New System.Drawing.Size(355, 23)
        Me.cbTimezone.TabIndex = 1
        Me.cbTimezone.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(195, 175)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "minutes"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(13, 175)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "By default, a meeting lasts"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(13, 148)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Working day ends at:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(13, 122)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Working day starts at:"
        '
        'lblLanguage
        '
        Me.lblLanguage.AutoSize = True
        Me.lblLanguage.BackColor = System.Drawing.Color.Transparent
        Me.lblLanguage.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLanguage.Location = New System.Drawing.Point(13, 220)
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Size = New System.Drawing.Size(58, 13)
        Me.lblLanguage.TabIndex = 11
        Me.lblLanguage.Text = "Language:"
        '
        'lblDropDownValues
        '
        Me.lblDropDownValues.AutoSize = True
        Me.lblDropDownValues.BackColor = System.Drawing.Color.Transparent
        Me.lblDropDownValues.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDropDownValues.Location = New System.Drawing.Point(13, 19)
        Me.lblDropDownValues.Name = "lblDropDownValues"
        Me.lblDropDownValues.Size = New System.Drawing.Size(56, 13)
        Me.lblDropDownValues.TabIndex = 0
        Me.lblDropDownValues.Text = "Timezone:"
        '
        'EditAccessCalendar
        '
        Me.EditAccessCalendar.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EditAccessCalendar.Appearance.Options.UseBackColor = True
        Me.EditAccessCalendar.DefaultMode = WellaBex.Application.EditAccessDefaultMode.AllowSelf
        Me.EditAccessCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditAccessCalendar.Location = New System.Drawing.Point(0, 0)
        Me.EditAccessCalendar.Name = "EditAccessCalendar"
        Me.EditAccessCalendar.ShowCustom = True
        Me.EditAccessCalendar.Size = New System.Drawing.Size(0, 0)
        Me.EditAccessCalendar.TabIndex = 0
        Me.EditAccessCalendar.UseCustomSettingsLabel = "Set Calendar Access"
        '
        'numAutoSearchAfterAddNew
        '
        Me.numAutoSearchAfterAddNew.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numAutoSearchAfterAddNew.Location = New System.Drawing.Point(263, 46)
        Me.numAutoSearchAfterAddNew.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.numAutoSearchAfterAddNew.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numAutoSearchAfterAddNew.Name = "numAutoSearchAfterAddNew"
        Me.numAutoSearchAfterAddNew.Size = New System.Drawing.Size(59, 20)
        Me.numAutoSearchAfterAddNew.TabIndex = 36
        Me.numAutoSearchAfterAddNew.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(328, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "records"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(26, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(230, 13)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "Always search-after-add-new if data is less than"
        '
        'numAutoSearchWhileType
        '
        Me.numAutoSearchWhileType.Increment = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numAutoSearchWhileType.Location = New System.Drawing.Point(263, 20)
        Me.numAutoSearchWhileType.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.numAutoSearchWhileType.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numAutoSearchWhileType.Name = "numAutoSearchWhileType"
        Me.numAutoSearchWhileType.Size = New System.Drawing.Size(59, 20)
        Me.numAutoSearchWhileType.TabIndex = 33
        Me.numAutoSearchWhileType.Value = New Decimal(New Integer() {5000, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(328, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "records"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(26, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(220, 13)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Always search-while-typing if data is less than"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(595, 511)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(514, 511)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "OK"
        Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'txtUserName
        '
        Me.txtUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserName.Location = New System.Drawing.Point(123, 5)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.ReadOnly = True
        Me.txtUserName.Size = New System.Drawing.Size(546, 20)
        Me.txtUserName.TabIndex = 1
        Me.txtUserName.TabStop = False
        Me.txtUserName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Preferences for user:"
        '
        'BackgroundWorker1
        '
        '
        'UiTabPage1
        '
        Me.UiTabPage1.Controls.Add(Me.cbCulture)
        Me.UiTabPage1.Controls.Add(Me.numMeetingMinutes)
        Me.UiTabPage1.Controls.Add(Me.workingDayEndTime)
        Me.UiTabPage1.Controls.Add(Me.workingDayStartTime)
        Me.UiTabPage1.Controls.Add(Me.cbTimezone)
        Me.UiTabPage1.Controls.Add(Me.Label5)
        Me.UiTabPage1.Controls.Add(Me.Label4)
        Me.UiTabPage1.Controls.Add(Me.Label3)
        Me.UiTabPage1.Controls.Add(Me.chkShowCondensedDetails)
        Me.UiTabPage1.Controls.Add(Me.chkEnabled)
        Me.UiTabPage1.Controls.Add(Me.Label1)
        Me.UiTabPage1.Controls.Add(Me.lblLanguage)
        Me.UiTabPage1.Controls.Add(Me.lblDropDownValues)
        Me.UiTabPage1.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage1.Name = "UiTabPage1"
        Me.UiTabPage1.Size = New System.Drawing.Size(525, 422)
        Me.UiTabPage1.TabStop = True
        '
        'chkShowCondensedDetails
        '
        Me.chkShowCondensedDetails.BackColor = System.Drawing.Color.Transparent
        Me.chkShowCondensedDetails.Checked = My.MySettings.Default.ShowCondensedDetailFields
        Me.chkShowCondensedDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowCondensedDetails.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ShowCondensedDetailFields", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkShowCondensedDetails.Location = New System.Drawing.Point(16, 77)
        Me.chkShowCondensedDetails.Name = "chkShowCondensedDetails"
        Me.chkShowCondensedDetails.Size = New System.Drawing.Size(144, 23)
        Me.chkShowCondensedDetails.TabIndex = 3
        Me.chkShowCondensedDetails.Text = "Show condensed details"
        '
        'chkEnabled
        '
        Me.chkEnabled.BackColor = System.Drawing.Color.Transparent
        Me.chkEnabled.Checked = My.MySettings.Default.ViewInactiveUsers
        Me.chkEnabled.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ViewInactiveUsers", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkEnabled.Location = New System.Drawing.Point(16, 48)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(144, 23)
        Me.chkEnabled.TabIndex = 2
        Me.chkEnabled.Text = "View inactive users"
        '
        'UiTabPage2
        '
        Me.UiTabPage2.Controls.Add(Me.EditAccessCalendar)
        Me.UiTabPage2.Location = New System.Drawing.Point(0, 0)
        Me.UiTabPage2.Name = "UiTabPage2"
        Me.UiTabPage2.Size = New System.Drawing.Size(0, 0)
        Me.UiTabPage2.TabStop = True
        '
        'pageSearchPanels
        '
        Me.pageSearchPanels.Controls.Add(Me.numAutoSearchAfterAddNew)
        Me.pageSearchPanels.Controls.Add(Me.Label8)
        Me.pageSearchPanels.Controls.Add(Me.Label9)
        Me.pageSearchPanels.Controls.Add(Me.numAutoSearchWhileType)
        Me.pageSearchPanels.Controls.Add(Me.Label6)
        Me.pageSearchPanels.Controls.Add(Me.Label7)
        Me.pageSearchPanels.Location = New System.Drawing.Point(0, 0)
        Me.pageSearchPanels.Name = "pageSearchPanels"
        Me.pageSearchPanels.Size = New System.Drawing.Size(0, 0)
        Me.pageSearchPanels.TabStop = True
        '
        'PreferenceEditorForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(682, 546)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PreferenceEditorForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.tabEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEditor.ResumeLayout(False)
        CType(Me.numMeetingMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAutoSearchAfterAddNew, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAutoSearchWhileType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiTabPage1.ResumeLayout(False)
        Me.UiTabPage1.PerformLayout()
        Me.UiTabPage2.ResumeLayout(False)
        Me.pageSearchPanels.ResumeLayout(False)
        Me.pageSearchPanels.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtUserName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblDropDownValues As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbTimezone As WellaBex.Application.NamedObjectsComboBox
    Friend WithEvents chkEnabled As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tvwNavigate As System.Windows.Forms.TreeView
    Friend WithEvents tabEditor As Janus.Windows.UI.Tab.UITab
    Friend WithEvents UiTabPage1 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents UiTabPage2 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents EditAccessCalendar As WellaBex.Application.EditAccess
    Friend WithEvents btnRecreateCache As Janus.Windows.EditControls.UIButton
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents workingDayEndTime As TimeDropDown
    Friend WithEvents workingDayStartTime As TimeDropDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numMeetingMinutes As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbCulture As System.Windows.Forms.ComboBox
    Friend WithEvents lblLanguage As System.Windows.Forms.Label
    Friend WithEvents pageSearchPanels As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents numAutoSearchWhileType As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents numAutoSearchAfterAddNew As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkShowCondensedDetails As Janus.Windows.EditControls.UICheckBox
End Class
