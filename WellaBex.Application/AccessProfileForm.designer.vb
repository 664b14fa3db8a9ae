Partial Class AccessProfileForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox
        Me.panelManagerActions = New System.Windows.Forms.FlowLayoutPanel
        Me.chkActionActivityManager = New Janus.Windows.EditControls.UICheckBox
        Me.chkActionSalesPerson = New Janus.Windows.EditControls.UICheckBox
        Me.chkActionLeadManager = New Janus.Windows.EditControls.UICheckBox
        Me.chkActionAccountOwnerManager = New Janus.Windows.EditControls.UICheckBox
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lblDropDownValues = New System.Windows.Forms.Label
        Me.tabEditor = New Janus.Windows.UI.Tab.UITab
        Me.UiTabPage2 = New Janus.Windows.UI.Tab.UITabPage
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.chkAccountVisible = New Janus.Windows.EditControls.UICheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.chkAccountView = New Janus.Windows.EditControls.UICheckBox
        Me.chkAccountCreate = New Janus.Windows.EditControls.UICheckBox
        Me.chkAccountEditOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkAccountDeleteOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkContactVisible = New Janus.Windows.EditControls.UICheckBox
        Me.chkContactView = New Janus.Windows.EditControls.UICheckBox
        Me.chkContactCreate = New Janus.Windows.EditControls.UICheckBox
        Me.chkContactEditOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkContactDeleteOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkOppDeleteOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkOppEditOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkOppCreate = New Janus.Windows.EditControls.UICheckBox
        Me.chkOppView = New Janus.Windows.EditControls.UICheckBox
        Me.chkOppVisible = New Janus.Windows.EditControls.UICheckBox
        Me.chkQuotationVisible = New Janus.Windows.EditControls.UICheckBox
        Me.chkQuotationView = New Janus.Windows.EditControls.UICheckBox
        Me.chkQuotationCreate = New Janus.Windows.EditControls.UICheckBox
        Me.chkQuotationEditOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkQuotationDeleteOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkSaleDeleteOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkSaleEditOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkSaleCreate = New Janus.Windows.EditControls.UICheckBox
        Me.chkSaleView = New Janus.Windows.EditControls.UICheckBox
        Me.chkSaleVisible = New Janus.Windows.EditControls.UICheckBox
        Me.chkActVisible = New Janus.Windows.EditControls.UICheckBox
        Me.chkActView = New Janus.Windows.EditControls.UICheckBox
        Me.chkActCreate = New Janus.Windows.EditControls.UICheckBox
        Me.chkActEditOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkActDeleteOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkCalendarDeleteOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkCalendarEditOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkCalendarCreate = New Janus.Windows.EditControls.UICheckBox
        Me.chkCalendarView = New Janus.Windows.EditControls.UICheckBox
        Me.chkCalendarVisible = New Janus.Windows.EditControls.UICheckBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.chkLeadsVisible = New Janus.Windows.EditControls.UICheckBox
        Me.chkLeadsView = New Janus.Windows.EditControls.UICheckBox
        Me.chkLeadsCreate = New Janus.Windows.EditControls.UICheckBox
        Me.chkLeadsEditOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkLeadsDeleteOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkCasesDeleteOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkCasesEditOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkCasesCreate = New Janus.Windows.EditControls.UICheckBox
        Me.chkCasesView = New Janus.Windows.EditControls.UICheckBox
        Me.chkCasesVisible = New Janus.Windows.EditControls.UICheckBox
        Me.chkCampaignsVisible = New Janus.Windows.EditControls.UICheckBox
        Me.chkCampaignsView = New Janus.Windows.EditControls.UICheckBox
        Me.chkCampaignsCreate = New Janus.Windows.EditControls.UICheckBox
        Me.chkCampaignsEditOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkCampaignsDeleteOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkDashboardsDeleteOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkDashboardsEditOwn = New Janus.Windows.EditControls.UICheckBox
        Me.chkDashboardsCreate = New Janus.Windows.EditControls.UICheckBox
        Me.chkDashboardsView = New Janus.Windows.EditControls.UICheckBox
        Me.chkDashboardsVisible = New Janus.Windows.EditControls.UICheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.chkAccountEditShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkAccountDeleteShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkContactEditShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkContactDeleteShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkOppEditShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkOppDeleteShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkQuotationEditShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkQuotationDeleteShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkActEditShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkSaleEditShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkSaleDeleteShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkActDeleteShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkCalendarDeleteShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkCalendarEditShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkLeadsEditShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkLeadsDeleteShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkCasesEditShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkCasesDeleteShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkCampaignsEditShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkCampaignsDeleteShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkDashboardsEditShared = New Janus.Windows.EditControls.UICheckBox
        Me.chkDashboardsDeleteShared = New Janus.Windows.EditControls.UICheckBox
        Me.cbxDataAccess = New Janus.Windows.EditControls.UIComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.UiTabPage3 = New Janus.Windows.UI.Tab.UITabPage
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.chkActionExcelReports = New Janus.Windows.EditControls.UICheckBox
        Me.chkActionExportExcel = New Janus.Windows.EditControls.UICheckBox
        Me.chkActionPrintLabels = New Janus.Windows.EditControls.UICheckBox
        Me.chkActionPrint = New Janus.Windows.EditControls.UICheckBox
        Me.chkActionMailMerge = New Janus.Windows.EditControls.UICheckBox
        Me.chkActionImportData = New Janus.Windows.EditControls.UICheckBox
        Me.chkActionImportProducts = New Janus.Windows.EditControls.UICheckBox
        Me.chkActionManageProducts = New Janus.Windows.EditControls.UICheckBox
        Me.chkActionGroupEdit = New Janus.Windows.EditControls.UICheckBox
        Me.chkActionMassEmail = New Janus.Windows.EditControls.UICheckBox
        Me.chkEnabled = New Janus.Windows.EditControls.UICheckBox
        Me.btnCancel = New Janus.Windows.EditControls.UIButton
        Me.btnOk = New Janus.Windows.EditControls.UIButton
        Me.txtName = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        Me.panelManagerActions.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.tabEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEditor.SuspendLayout()
        Me.UiTabPage2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.UiTabPage3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.ExplorerBarBackground
        Me.UiGroupBox1.Controls.Add(Me.panelManagerActions)
        Me.UiGroupBox1.Controls.Add(Me.SplitContainer1)
        Me.UiGroupBox1.Controls.Add(Me.chkEnabled)
        Me.UiGroupBox1.Controls.Add(Me.btnCancel)
        Me.UiGroupBox1.Controls.Add(Me.btnOk)
        Me.UiGroupBox1.Controls.Add(Me.txtName)
        Me.UiGroupBox1.Controls.Add(Me.Label1)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(686, 638)
        Me.UiGroupBox1.TabIndex = 1
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'panelManagerActions
        '
        Me.panelManagerActions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelManagerActions.BackColor = System.Drawing.Color.Transparent
        Me.panelManagerActions.Controls.Add(Me.chkActionActivityManager)
        Me.panelManagerActions.Controls.Add(Me.chkActionSalesPerson)
        Me.panelManagerActions.Controls.Add(Me.chkActionLeadManager)
        Me.panelManagerActions.Controls.Add(Me.chkActionAccountOwnerManager)
        Me.panelManagerActions.Location = New System.Drawing.Point(15, 27)
        Me.panelManagerActions.Name = "panelManagerActions"
        Me.panelManagerActions.Size = New System.Drawing.Size(658, 31)
        Me.panelManagerActions.TabIndex = 14
        '
        'chkActionActivityManager
        '
        Me.chkActionActivityManager.BackColor = System.Drawing.Color.Transparent
        Me.chkActionActivityManager.Location = New System.Drawing.Point(3, 3)
        Me.chkActionActivityManager.Name = "chkActionActivityManager"
        Me.chkActionActivityManager.Size = New System.Drawing.Size(111, 21)
        Me.chkActionActivityManager.TabIndex = 18
        Me.chkActionActivityManager.Text = "Activity Manager"
        Me.chkActionActivityManager.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActionSalesPerson
        '
        Me.chkActionSalesPerson.BackColor = System.Drawing.Color.Transparent
        Me.chkActionSalesPerson.Location = New System.Drawing.Point(120, 3)
        Me.chkActionSalesPerson.Name = "chkActionSalesPerson"
        Me.chkActionSalesPerson.Size = New System.Drawing.Size(112, 21)
        Me.chkActionSalesPerson.TabIndex = 19
        Me.chkActionSalesPerson.Text = "Sales Person"
        Me.chkActionSalesPerson.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActionLeadManager
        '
        Me.chkActionLeadManager.BackColor = System.Drawing.Color.Transparent
        Me.chkActionLeadManager.Location = New System.Drawing.Point(238, 3)
        Me.chkActionLeadManager.Name = "chkActionLeadManager"
        Me.chkActionLeadManager.Size = New System.Drawing.Size(112, 21)
        Me.chkActionLeadManager.TabIndex = 19
        Me.chkActionLeadManager.Text = "Lead Manager"
        Me.chkActionLeadManager.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActionAccountOwnerManager
        '
        Me.chkActionAccountOwnerManager.BackColor = System.Drawing.Color.Transparent
        Me.chkActionAccountOwnerManager.Location = New System.Drawing.Point(356, 3)
        Me.chkActionAccountOwnerManager.Name = "chkActionAccountOwnerManager"
        Me.chkActionAccountOwnerManager.Size = New System.Drawing.Size(149, 21)
        Me.chkActionAccountOwnerManager.TabIndex = 19
        Me.chkActionAccountOwnerManager.Text = "AccountOwners Manager"
        Me.chkActionAccountOwnerManager.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(15, 64)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtDescription)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblDropDownValues)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tabEditor)
        Me.SplitContainer1.Size = New System.Drawing.Size(659, 529)
        Me.SplitContainer1.SplitterDistance = 94
        Me.SplitContainer1.TabIndex = 11
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDescription.Location = New System.Drawing.Point(0, 13)
        Me.txtDescription.MaxLength = 1024
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(659, 81)
        Me.txtDescription.TabIndex = 6
        Me.txtDescription.VisualStyle = Janus.Windows.GridEX.VisualStyle.OfficeXP
        '
        'lblDropDownValues
        '
        Me.lblDropDownValues.AutoSize = True
        Me.lblDropDownValues.BackColor = System.Drawing.Color.Transparent
        Me.lblDropDownValues.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDropDownValues.Location = New System.Drawing.Point(0, 0)
        Me.lblDropDownValues.Name = "lblDropDownValues"
        Me.lblDropDownValues.Size = New System.Drawing.Size(60, 13)
        Me.lblDropDownValues.TabIndex = 5
        Me.lblDropDownValues.Text = "Description"
        '
        'tabEditor
        '
        Me.tabEditor.BackColor = System.Drawing.Color.Transparent
        Me.tabEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabEditor.Location = New System.Drawing.Point(0, 0)
        Me.tabEditor.Margin = New System.Windows.Forms.Padding(0)
        Me.tabEditor.MultiLine = True
        Me.tabEditor.Name = "tabEditor"
        Me.tabEditor.Size = New System.Drawing.Size(659, 431)
        Me.tabEditor.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabEditor.TabIndex = 0
        Me.tabEditor.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.UiTabPage2, Me.UiTabPage3})
        Me.tabEditor.TabStop = False
        Me.tabEditor.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.Office2003
        '
        'UiTabPage2
        '
        Me.UiTabPage2.Controls.Add(Me.TableLayoutPanel1)
        Me.UiTabPage2.Controls.Add(Me.cbxDataAccess)
        Me.UiTabPage2.Controls.Add(Me.Label2)
        Me.UiTabPage2.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage2.Name = "UiTabPage2"
        Me.UiTabPage2.Size = New System.Drawing.Size(657, 409)
        Me.UiTabPage2.TabStop = True
        Me.UiTabPage2.Text = "Data Access"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 8
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 157.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.Controls.Add(Me.chkAccountVisible, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label14, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label15, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.chkAccountView, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkAccountCreate, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkAccountEditOwn, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkAccountDeleteOwn, 5, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkContactVisible, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkContactView, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkContactCreate, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkContactEditOwn, 4, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkContactDeleteOwn, 5, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkOppDeleteOwn, 5, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkOppEditOwn, 4, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkOppCreate, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkOppView, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkOppVisible, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkQuotationVisible, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkQuotationView, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkQuotationCreate, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkQuotationEditOwn, 4, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkQuotationDeleteOwn, 5, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkSaleDeleteOwn, 5, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkSaleEditOwn, 4, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkSaleCreate, 3, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkSaleView, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkSaleVisible, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkActVisible, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.chkActView, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.chkActCreate, 3, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.chkActEditOwn, 4, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.chkActDeleteOwn, 5, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCalendarDeleteOwn, 5, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCalendarEditOwn, 4, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCalendarCreate, 3, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCalendarView, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCalendarVisible, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label16, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label18, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.chkLeadsVisible, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.chkLeadsView, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.chkLeadsCreate, 3, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.chkLeadsEditOwn, 4, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.chkLeadsDeleteOwn, 5, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCampaignsVisible, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCampaignsView, 2, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCampaignsCreate, 3, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCampaignsEditOwn, 4, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCampaignsDeleteOwn, 5, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Label20, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label21, 7, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkAccountEditShared, 6, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkAccountDeleteShared, 7, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkContactEditShared, 6, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkContactDeleteShared, 7, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkOppEditShared, 6, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkOppDeleteShared, 7, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkQuotationEditShared, 6, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkQuotationDeleteShared, 7, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkActEditShared, 6, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.chkSaleEditShared, 6, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkSaleDeleteShared, 7, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkActDeleteShared, 7, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCalendarDeleteShared, 7, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCalendarEditShared, 6, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.chkLeadsEditShared, 6, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.chkLeadsDeleteShared, 7, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCampaignsEditShared, 6, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCampaignsDeleteShared, 7, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Label17, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.Label19, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCasesVisible, 1, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDashboardsVisible, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCasesView, 2, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDashboardsView, 2, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCasesCreate, 3, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDashboardsCreate, 3, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCasesEditOwn, 4, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDashboardsEditOwn, 4, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCasesDeleteOwn, 5, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDashboardsDeleteOwn, 5, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCasesEditShared, 6, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDashboardsEditShared, 6, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCasesDeleteShared, 7, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.chkDashboardsDeleteShared, 7, 9)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(17, 47)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 13
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(637, 342)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'chkAccountVisible
        '
        Me.chkAccountVisible.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAccountVisible.BackColor = System.Drawing.Color.Transparent
        Me.chkAccountVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAccountVisible.Location = New System.Drawing.Point(160, 40)
        Me.chkAccountVisible.Name = "chkAccountVisible"
        Me.chkAccountVisible.Size = New System.Drawing.Size(62, 21)
        Me.chkAccountVisible.TabIndex = 8
        Me.chkAccountVisible.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Application Block"
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label4.Location = New System.Drawing.Point(160, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 15)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Visible"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label5.Location = New System.Drawing.Point(228, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 15)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "View"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label5.Visible = False
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label6.Location = New System.Drawing.Point(296, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 15)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Create"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label7.Location = New System.Drawing.Point(364, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 30)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Edit Own"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label8.Location = New System.Drawing.Point(432, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(62, 30)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Delete Own"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 37)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 27)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Accounts"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(49, 27)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Contacts"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 91)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 27)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Opportunities"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 118)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 27)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Quotations"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 145)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(33, 27)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "Sales"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 172)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(49, 27)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "Activities"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 199)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(49, 27)
        Me.Label15.TabIndex = 43
        Me.Label15.Text = "Calendar"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkAccountView
        '
        Me.chkAccountView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAccountView.BackColor = System.Drawing.Color.Transparent
        Me.chkAccountView.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAccountView.Location = New System.Drawing.Point(228, 40)
        Me.chkAccountView.Name = "chkAccountView"
        Me.chkAccountView.Size = New System.Drawing.Size(62, 21)
        Me.chkAccountView.TabIndex = 9
        Me.chkAccountView.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkAccountCreate
        '
        Me.chkAccountCreate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAccountCreate.BackColor = System.Drawing.Color.Transparent
        Me.chkAccountCreate.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAccountCreate.Location = New System.Drawing.Point(296, 40)
        Me.chkAccountCreate.Name = "chkAccountCreate"
        Me.chkAccountCreate.Size = New System.Drawing.Size(62, 21)
        Me.chkAccountCreate.TabIndex = 10
        Me.chkAccountCreate.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkAccountEditOwn
        '
        Me.chkAccountEditOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAccountEditOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkAccountEditOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAccountEditOwn.Location = New System.Drawing.Point(364, 40)
        Me.chkAccountEditOwn.Name = "chkAccountEditOwn"
        Me.chkAccountEditOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkAccountEditOwn.TabIndex = 11
        Me.chkAccountEditOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkAccountDeleteOwn
        '
        Me.chkAccountDeleteOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAccountDeleteOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkAccountDeleteOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAccountDeleteOwn.Location = New System.Drawing.Point(432, 40)
        Me.chkAccountDeleteOwn.Name = "chkAccountDeleteOwn"
        Me.chkAccountDeleteOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkAccountDeleteOwn.TabIndex = 12
        Me.chkAccountDeleteOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkContactVisible
        '
        Me.chkContactVisible.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkContactVisible.BackColor = System.Drawing.Color.Transparent
        Me.chkContactVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkContactVisible.Location = New System.Drawing.Point(160, 67)
        Me.chkContactVisible.Name = "chkContactVisible"
        Me.chkContactVisible.Size = New System.Drawing.Size(62, 21)
        Me.chkContactVisible.TabIndex = 14
        Me.chkContactVisible.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkContactView
        '
        Me.chkContactView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkContactView.BackColor = System.Drawing.Color.Transparent
        Me.chkContactView.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkContactView.Location = New System.Drawing.Point(228, 67)
        Me.chkContactView.Name = "chkContactView"
        Me.chkContactView.Size = New System.Drawing.Size(62, 21)
        Me.chkContactView.TabIndex = 15
        Me.chkContactView.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkContactCreate
        '
        Me.chkContactCreate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkContactCreate.BackColor = System.Drawing.Color.Transparent
        Me.chkContactCreate.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkContactCreate.Location = New System.Drawing.Point(296, 67)
        Me.chkContactCreate.Name = "chkContactCreate"
        Me.chkContactCreate.Size = New System.Drawing.Size(62, 21)
        Me.chkContactCreate.TabIndex = 16
        Me.chkContactCreate.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkContactEditOwn
        '
        Me.chkContactEditOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkContactEditOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkContactEditOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkContactEditOwn.Location = New System.Drawing.Point(364, 67)
        Me.chkContactEditOwn.Name = "chkContactEditOwn"
        Me.chkContactEditOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkContactEditOwn.TabIndex = 17
        Me.chkContactEditOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkContactDeleteOwn
        '
        Me.chkContactDeleteOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkContactDeleteOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkContactDeleteOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkContactDeleteOwn.Location = New System.Drawing.Point(432, 67)
        Me.chkContactDeleteOwn.Name = "chkContactDeleteOwn"
        Me.chkContactDeleteOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkContactDeleteOwn.TabIndex = 18
        Me.chkContactDeleteOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkOppDeleteOwn
        '
        Me.chkOppDeleteOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOppDeleteOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkOppDeleteOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkOppDeleteOwn.Location = New System.Drawing.Point(432, 94)
        Me.chkOppDeleteOwn.Name = "chkOppDeleteOwn"
        Me.chkOppDeleteOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkOppDeleteOwn.TabIndex = 24
        Me.chkOppDeleteOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkOppEditOwn
        '
        Me.chkOppEditOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOppEditOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkOppEditOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkOppEditOwn.Location = New System.Drawing.Point(364, 94)
        Me.chkOppEditOwn.Name = "chkOppEditOwn"
        Me.chkOppEditOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkOppEditOwn.TabIndex = 23
        Me.chkOppEditOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkOppCreate
        '
        Me.chkOppCreate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOppCreate.BackColor = System.Drawing.Color.Transparent
        Me.chkOppCreate.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkOppCreate.Location = New System.Drawing.Point(296, 94)
        Me.chkOppCreate.Name = "chkOppCreate"
        Me.chkOppCreate.Size = New System.Drawing.Size(62, 21)
        Me.chkOppCreate.TabIndex = 22
        Me.chkOppCreate.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkOppView
        '
        Me.chkOppView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOppView.BackColor = System.Drawing.Color.Transparent
        Me.chkOppView.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkOppView.Location = New System.Drawing.Point(228, 94)
        Me.chkOppView.Name = "chkOppView"
        Me.chkOppView.Size = New System.Drawing.Size(62, 21)
        Me.chkOppView.TabIndex = 21
        Me.chkOppView.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkOppVisible
        '
        Me.chkOppVisible.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOppVisible.BackColor = System.Drawing.Color.Transparent
        Me.chkOppVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkOppVisible.Location = New System.Drawing.Point(160, 94)
        Me.chkOppVisible.Name = "chkOppVisible"
        Me.chkOppVisible.Size = New System.Drawing.Size(62, 21)
        Me.chkOppVisible.TabIndex = 20
        Me.chkOppVisible.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkQuotationVisible
        '
        Me.chkQuotationVisible.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkQuotationVisible.BackColor = System.Drawing.Color.Transparent
        Me.chkQuotationVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkQuotationVisible.Location = New System.Drawing.Point(160, 121)
        Me.chkQuotationVisible.Name = "chkQuotationVisible"
        Me.chkQuotationVisible.Size = New System.Drawing.Size(62, 21)
        Me.chkQuotationVisible.TabIndex = 26
        Me.chkQuotationVisible.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkQuotationView
        '
        Me.chkQuotationView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkQuotationView.BackColor = System.Drawing.Color.Transparent
        Me.chkQuotationView.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkQuotationView.Location = New System.Drawing.Point(228, 121)
        Me.chkQuotationView.Name = "chkQuotationView"
        Me.chkQuotationView.Size = New System.Drawing.Size(62, 21)
        Me.chkQuotationView.TabIndex = 27
        Me.chkQuotationView.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkQuotationCreate
        '
        Me.chkQuotationCreate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkQuotationCreate.BackColor = System.Drawing.Color.Transparent
        Me.chkQuotationCreate.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkQuotationCreate.Location = New System.Drawing.Point(296, 121)
        Me.chkQuotationCreate.Name = "chkQuotationCreate"
        Me.chkQuotationCreate.Size = New System.Drawing.Size(62, 21)
        Me.chkQuotationCreate.TabIndex = 28
        Me.chkQuotationCreate.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkQuotationEditOwn
        '
        Me.chkQuotationEditOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkQuotationEditOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkQuotationEditOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkQuotationEditOwn.Location = New System.Drawing.Point(364, 121)
        Me.chkQuotationEditOwn.Name = "chkQuotationEditOwn"
        Me.chkQuotationEditOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkQuotationEditOwn.TabIndex = 29
        Me.chkQuotationEditOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkQuotationDeleteOwn
        '
        Me.chkQuotationDeleteOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkQuotationDeleteOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkQuotationDeleteOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkQuotationDeleteOwn.Location = New System.Drawing.Point(432, 121)
        Me.chkQuotationDeleteOwn.Name = "chkQuotationDeleteOwn"
        Me.chkQuotationDeleteOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkQuotationDeleteOwn.TabIndex = 30
        Me.chkQuotationDeleteOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkSaleDeleteOwn
        '
        Me.chkSaleDeleteOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSaleDeleteOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkSaleDeleteOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSaleDeleteOwn.Location = New System.Drawing.Point(432, 148)
        Me.chkSaleDeleteOwn.Name = "chkSaleDeleteOwn"
        Me.chkSaleDeleteOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkSaleDeleteOwn.TabIndex = 36
        Me.chkSaleDeleteOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkSaleEditOwn
        '
        Me.chkSaleEditOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSaleEditOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkSaleEditOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSaleEditOwn.Location = New System.Drawing.Point(364, 148)
        Me.chkSaleEditOwn.Name = "chkSaleEditOwn"
        Me.chkSaleEditOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkSaleEditOwn.TabIndex = 35
        Me.chkSaleEditOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkSaleCreate
        '
        Me.chkSaleCreate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSaleCreate.BackColor = System.Drawing.Color.Transparent
        Me.chkSaleCreate.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSaleCreate.Location = New System.Drawing.Point(296, 148)
        Me.chkSaleCreate.Name = "chkSaleCreate"
        Me.chkSaleCreate.Size = New System.Drawing.Size(62, 21)
        Me.chkSaleCreate.TabIndex = 34
        Me.chkSaleCreate.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkSaleView
        '
        Me.chkSaleView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSaleView.BackColor = System.Drawing.Color.Transparent
        Me.chkSaleView.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSaleView.Location = New System.Drawing.Point(228, 148)
        Me.chkSaleView.Name = "chkSaleView"
        Me.chkSaleView.Size = New System.Drawing.Size(62, 21)
        Me.chkSaleView.TabIndex = 33
        Me.chkSaleView.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkSaleVisible
        '
        Me.chkSaleVisible.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSaleVisible.BackColor = System.Drawing.Color.Transparent
        Me.chkSaleVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSaleVisible.Location = New System.Drawing.Point(160, 148)
        Me.chkSaleVisible.Name = "chkSaleVisible"
        Me.chkSaleVisible.Size = New System.Drawing.Size(62, 21)
        Me.chkSaleVisible.TabIndex = 32
        Me.chkSaleVisible.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActVisible
        '
        Me.chkActVisible.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActVisible.BackColor = System.Drawing.Color.Transparent
        Me.chkActVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkActVisible.Location = New System.Drawing.Point(160, 175)
        Me.chkActVisible.Name = "chkActVisible"
        Me.chkActVisible.Size = New System.Drawing.Size(62, 21)
        Me.chkActVisible.TabIndex = 38
        Me.chkActVisible.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActView
        '
        Me.chkActView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActView.BackColor = System.Drawing.Color.Transparent
        Me.chkActView.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkActView.Location = New System.Drawing.Point(228, 175)
        Me.chkActView.Name = "chkActView"
        Me.chkActView.Size = New System.Drawing.Size(62, 21)
        Me.chkActView.TabIndex = 39
        Me.chkActView.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActCreate
        '
        Me.chkActCreate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActCreate.BackColor = System.Drawing.Color.Transparent
        Me.chkActCreate.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkActCreate.Location = New System.Drawing.Point(296, 175)
        Me.chkActCreate.Name = "chkActCreate"
        Me.chkActCreate.Size = New System.Drawing.Size(62, 21)
        Me.chkActCreate.TabIndex = 40
        Me.chkActCreate.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActEditOwn
        '
        Me.chkActEditOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActEditOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkActEditOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkActEditOwn.Location = New System.Drawing.Point(364, 175)
        Me.chkActEditOwn.Name = "chkActEditOwn"
        Me.chkActEditOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkActEditOwn.TabIndex = 41
        Me.chkActEditOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActDeleteOwn
        '
        Me.chkActDeleteOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActDeleteOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkActDeleteOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkActDeleteOwn.Location = New System.Drawing.Point(432, 175)
        Me.chkActDeleteOwn.Name = "chkActDeleteOwn"
        Me.chkActDeleteOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkActDeleteOwn.TabIndex = 42
        Me.chkActDeleteOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCalendarDeleteOwn
        '
        Me.chkCalendarDeleteOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCalendarDeleteOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkCalendarDeleteOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCalendarDeleteOwn.Location = New System.Drawing.Point(432, 202)
        Me.chkCalendarDeleteOwn.Name = "chkCalendarDeleteOwn"
        Me.chkCalendarDeleteOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkCalendarDeleteOwn.TabIndex = 0
        Me.chkCalendarDeleteOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCalendarEditOwn
        '
        Me.chkCalendarEditOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCalendarEditOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkCalendarEditOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCalendarEditOwn.Location = New System.Drawing.Point(364, 202)
        Me.chkCalendarEditOwn.Name = "chkCalendarEditOwn"
        Me.chkCalendarEditOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkCalendarEditOwn.TabIndex = 47
        Me.chkCalendarEditOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCalendarCreate
        '
        Me.chkCalendarCreate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCalendarCreate.BackColor = System.Drawing.Color.Transparent
        Me.chkCalendarCreate.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCalendarCreate.Location = New System.Drawing.Point(296, 202)
        Me.chkCalendarCreate.Name = "chkCalendarCreate"
        Me.chkCalendarCreate.Size = New System.Drawing.Size(62, 21)
        Me.chkCalendarCreate.TabIndex = 46
        Me.chkCalendarCreate.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCalendarView
        '
        Me.chkCalendarView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCalendarView.BackColor = System.Drawing.Color.Transparent
        Me.chkCalendarView.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCalendarView.Location = New System.Drawing.Point(228, 202)
        Me.chkCalendarView.Name = "chkCalendarView"
        Me.chkCalendarView.Size = New System.Drawing.Size(62, 21)
        Me.chkCalendarView.TabIndex = 45
        Me.chkCalendarView.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCalendarVisible
        '
        Me.chkCalendarVisible.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCalendarVisible.BackColor = System.Drawing.Color.Transparent
        Me.chkCalendarVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCalendarVisible.Location = New System.Drawing.Point(160, 202)
        Me.chkCalendarVisible.Name = "chkCalendarVisible"
        Me.chkCalendarVisible.Size = New System.Drawing.Size(62, 21)
        Me.chkCalendarVisible.TabIndex = 44
        Me.chkCalendarVisible.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'Label16
        '
        Me.Label16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(3, 226)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(36, 27)
        Me.Label16.TabIndex = 48
        Me.Label16.Text = "Leads"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 307)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(36, 35)
        Me.Label17.TabIndex = 48
        Me.Label17.Text = "Cases"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label17.Visible = False
        '
        'Label18
        '
        Me.Label18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(3, 280)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(59, 1)
        Me.Label18.TabIndex = 48
        Me.Label18.Text = "Campaigns"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label18.Visible = False
        '
        'Label19
        '
        Me.Label19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 253)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(64, 27)
        Me.Label19.TabIndex = 48
        Me.Label19.Text = "Dashboards"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkLeadsVisible
        '
        Me.chkLeadsVisible.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLeadsVisible.BackColor = System.Drawing.Color.Transparent
        Me.chkLeadsVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkLeadsVisible.Location = New System.Drawing.Point(160, 229)
        Me.chkLeadsVisible.Name = "chkLeadsVisible"
        Me.chkLeadsVisible.Size = New System.Drawing.Size(62, 21)
        Me.chkLeadsVisible.TabIndex = 49
        Me.chkLeadsVisible.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkLeadsView
        '
        Me.chkLeadsView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLeadsView.BackColor = System.Drawing.Color.Transparent
        Me.chkLeadsView.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkLeadsView.Location = New System.Drawing.Point(228, 229)
        Me.chkLeadsView.Name = "chkLeadsView"
        Me.chkLeadsView.Size = New System.Drawing.Size(62, 21)
        Me.chkLeadsView.TabIndex = 49
        Me.chkLeadsView.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkLeadsCreate
        '
        Me.chkLeadsCreate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLeadsCreate.BackColor = System.Drawing.Color.Transparent
        Me.chkLeadsCreate.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkLeadsCreate.Location = New System.Drawing.Point(296, 229)
        Me.chkLeadsCreate.Name = "chkLeadsCreate"
        Me.chkLeadsCreate.Size = New System.Drawing.Size(62, 21)
        Me.chkLeadsCreate.TabIndex = 49
        Me.chkLeadsCreate.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkLeadsEditOwn
        '
        Me.chkLeadsEditOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLeadsEditOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkLeadsEditOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkLeadsEditOwn.Location = New System.Drawing.Point(364, 229)
        Me.chkLeadsEditOwn.Name = "chkLeadsEditOwn"
        Me.chkLeadsEditOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkLeadsEditOwn.TabIndex = 49
        Me.chkLeadsEditOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkLeadsDeleteOwn
        '
        Me.chkLeadsDeleteOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLeadsDeleteOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkLeadsDeleteOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkLeadsDeleteOwn.Location = New System.Drawing.Point(432, 229)
        Me.chkLeadsDeleteOwn.Name = "chkLeadsDeleteOwn"
        Me.chkLeadsDeleteOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkLeadsDeleteOwn.TabIndex = 49
        Me.chkLeadsDeleteOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCasesDeleteOwn
        '
        Me.chkCasesDeleteOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCasesDeleteOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkCasesDeleteOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCasesDeleteOwn.Location = New System.Drawing.Point(432, 310)
        Me.chkCasesDeleteOwn.Name = "chkCasesDeleteOwn"
        Me.chkCasesDeleteOwn.Size = New System.Drawing.Size(62, 29)
        Me.chkCasesDeleteOwn.TabIndex = 49
        Me.chkCasesDeleteOwn.Visible = False
        Me.chkCasesDeleteOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCasesEditOwn
        '
        Me.chkCasesEditOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCasesEditOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkCasesEditOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCasesEditOwn.Location = New System.Drawing.Point(364, 310)
        Me.chkCasesEditOwn.Name = "chkCasesEditOwn"
        Me.chkCasesEditOwn.Size = New System.Drawing.Size(62, 29)
        Me.chkCasesEditOwn.TabIndex = 49
        Me.chkCasesEditOwn.Visible = False
        Me.chkCasesEditOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCasesCreate
        '
        Me.chkCasesCreate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCasesCreate.BackColor = System.Drawing.Color.Transparent
        Me.chkCasesCreate.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCasesCreate.Location = New System.Drawing.Point(296, 310)
        Me.chkCasesCreate.Name = "chkCasesCreate"
        Me.chkCasesCreate.Size = New System.Drawing.Size(62, 29)
        Me.chkCasesCreate.TabIndex = 49
        Me.chkCasesCreate.Visible = False
        Me.chkCasesCreate.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCasesView
        '
        Me.chkCasesView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCasesView.BackColor = System.Drawing.Color.Transparent
        Me.chkCasesView.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCasesView.Location = New System.Drawing.Point(228, 310)
        Me.chkCasesView.Name = "chkCasesView"
        Me.chkCasesView.Size = New System.Drawing.Size(62, 29)
        Me.chkCasesView.TabIndex = 49
        Me.chkCasesView.Visible = False
        Me.chkCasesView.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCasesVisible
        '
        Me.chkCasesVisible.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCasesVisible.BackColor = System.Drawing.Color.Transparent
        Me.chkCasesVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCasesVisible.Location = New System.Drawing.Point(160, 310)
        Me.chkCasesVisible.Name = "chkCasesVisible"
        Me.chkCasesVisible.Size = New System.Drawing.Size(62, 29)
        Me.chkCasesVisible.TabIndex = 49
        Me.chkCasesVisible.Visible = False
        Me.chkCasesVisible.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCampaignsVisible
        '
        Me.chkCampaignsVisible.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCampaignsVisible.BackColor = System.Drawing.Color.Transparent
        Me.chkCampaignsVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCampaignsVisible.Location = New System.Drawing.Point(160, 283)
        Me.chkCampaignsVisible.Name = "chkCampaignsVisible"
        Me.chkCampaignsVisible.Size = New System.Drawing.Size(62, 1)
        Me.chkCampaignsVisible.TabIndex = 49
        Me.chkCampaignsVisible.Visible = False
        Me.chkCampaignsVisible.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCampaignsView
        '
        Me.chkCampaignsView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCampaignsView.BackColor = System.Drawing.Color.Transparent
        Me.chkCampaignsView.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCampaignsView.Location = New System.Drawing.Point(228, 283)
        Me.chkCampaignsView.Name = "chkCampaignsView"
        Me.chkCampaignsView.Size = New System.Drawing.Size(62, 1)
        Me.chkCampaignsView.TabIndex = 49
        Me.chkCampaignsView.Visible = False
        Me.chkCampaignsView.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCampaignsCreate
        '
        Me.chkCampaignsCreate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCampaignsCreate.BackColor = System.Drawing.Color.Transparent
        Me.chkCampaignsCreate.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCampaignsCreate.Location = New System.Drawing.Point(296, 283)
        Me.chkCampaignsCreate.Name = "chkCampaignsCreate"
        Me.chkCampaignsCreate.Size = New System.Drawing.Size(62, 1)
        Me.chkCampaignsCreate.TabIndex = 49
        Me.chkCampaignsCreate.Visible = False
        Me.chkCampaignsCreate.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCampaignsEditOwn
        '
        Me.chkCampaignsEditOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCampaignsEditOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkCampaignsEditOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCampaignsEditOwn.Location = New System.Drawing.Point(364, 283)
        Me.chkCampaignsEditOwn.Name = "chkCampaignsEditOwn"
        Me.chkCampaignsEditOwn.Size = New System.Drawing.Size(62, 1)
        Me.chkCampaignsEditOwn.TabIndex = 49
        Me.chkCampaignsEditOwn.Visible = False
        Me.chkCampaignsEditOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCampaignsDeleteOwn
        '
        Me.chkCampaignsDeleteOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCampaignsDeleteOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkCampaignsDeleteOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCampaignsDeleteOwn.Location = New System.Drawing.Point(432, 283)
        Me.chkCampaignsDeleteOwn.Name = "chkCampaignsDeleteOwn"
        Me.chkCampaignsDeleteOwn.Size = New System.Drawing.Size(62, 1)
        Me.chkCampaignsDeleteOwn.TabIndex = 49
        Me.chkCampaignsDeleteOwn.Visible = False
        Me.chkCampaignsDeleteOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkDashboardsDeleteOwn
        '
        Me.chkDashboardsDeleteOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDashboardsDeleteOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkDashboardsDeleteOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDashboardsDeleteOwn.Location = New System.Drawing.Point(432, 256)
        Me.chkDashboardsDeleteOwn.Name = "chkDashboardsDeleteOwn"
        Me.chkDashboardsDeleteOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkDashboardsDeleteOwn.TabIndex = 49
        Me.chkDashboardsDeleteOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkDashboardsEditOwn
        '
        Me.chkDashboardsEditOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDashboardsEditOwn.BackColor = System.Drawing.Color.Transparent
        Me.chkDashboardsEditOwn.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDashboardsEditOwn.Location = New System.Drawing.Point(364, 256)
        Me.chkDashboardsEditOwn.Name = "chkDashboardsEditOwn"
        Me.chkDashboardsEditOwn.Size = New System.Drawing.Size(62, 21)
        Me.chkDashboardsEditOwn.TabIndex = 49
        Me.chkDashboardsEditOwn.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkDashboardsCreate
        '
        Me.chkDashboardsCreate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDashboardsCreate.BackColor = System.Drawing.Color.Transparent
        Me.chkDashboardsCreate.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDashboardsCreate.Location = New System.Drawing.Point(296, 256)
        Me.chkDashboardsCreate.Name = "chkDashboardsCreate"
        Me.chkDashboardsCreate.Size = New System.Drawing.Size(62, 21)
        Me.chkDashboardsCreate.TabIndex = 49
        Me.chkDashboardsCreate.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkDashboardsView
        '
        Me.chkDashboardsView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDashboardsView.BackColor = System.Drawing.Color.Transparent
        Me.chkDashboardsView.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDashboardsView.Location = New System.Drawing.Point(228, 256)
        Me.chkDashboardsView.Name = "chkDashboardsView"
        Me.chkDashboardsView.Size = New System.Drawing.Size(62, 21)
        Me.chkDashboardsView.TabIndex = 49
        Me.chkDashboardsView.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkDashboardsVisible
        '
        Me.chkDashboardsVisible.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDashboardsVisible.BackColor = System.Drawing.Color.Transparent
        Me.chkDashboardsVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDashboardsVisible.Location = New System.Drawing.Point(160, 256)
        Me.chkDashboardsVisible.Name = "chkDashboardsVisible"
        Me.chkDashboardsVisible.Size = New System.Drawing.Size(62, 21)
        Me.chkDashboardsVisible.TabIndex = 49
        Me.chkDashboardsVisible.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'Label20
        '
        Me.Label20.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label20.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label20.Location = New System.Drawing.Point(500, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(62, 30)
        Me.Label20.TabIndex = 50
        Me.Label20.Text = "Edit Shared"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label21
        '
        Me.Label21.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label21.Location = New System.Drawing.Point(568, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(66, 30)
        Me.Label21.TabIndex = 50
        Me.Label21.Text = "Delete Shared"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkAccountEditShared
        '
        Me.chkAccountEditShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAccountEditShared.BackColor = System.Drawing.Color.Transparent
        Me.chkAccountEditShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAccountEditShared.Location = New System.Drawing.Point(500, 40)
        Me.chkAccountEditShared.Name = "chkAccountEditShared"
        Me.chkAccountEditShared.Size = New System.Drawing.Size(62, 21)
        Me.chkAccountEditShared.TabIndex = 11
        Me.chkAccountEditShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkAccountDeleteShared
        '
        Me.chkAccountDeleteShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAccountDeleteShared.BackColor = System.Drawing.Color.Transparent
        Me.chkAccountDeleteShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAccountDeleteShared.Location = New System.Drawing.Point(568, 40)
        Me.chkAccountDeleteShared.Name = "chkAccountDeleteShared"
        Me.chkAccountDeleteShared.Size = New System.Drawing.Size(66, 21)
        Me.chkAccountDeleteShared.TabIndex = 11
        Me.chkAccountDeleteShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkContactEditShared
        '
        Me.chkContactEditShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkContactEditShared.BackColor = System.Drawing.Color.Transparent
        Me.chkContactEditShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkContactEditShared.Location = New System.Drawing.Point(500, 67)
        Me.chkContactEditShared.Name = "chkContactEditShared"
        Me.chkContactEditShared.Size = New System.Drawing.Size(62, 21)
        Me.chkContactEditShared.TabIndex = 11
        Me.chkContactEditShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkContactDeleteShared
        '
        Me.chkContactDeleteShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkContactDeleteShared.BackColor = System.Drawing.Color.Transparent
        Me.chkContactDeleteShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkContactDeleteShared.Location = New System.Drawing.Point(568, 67)
        Me.chkContactDeleteShared.Name = "chkContactDeleteShared"
        Me.chkContactDeleteShared.Size = New System.Drawing.Size(66, 21)
        Me.chkContactDeleteShared.TabIndex = 11
        Me.chkContactDeleteShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkOppEditShared
        '
        Me.chkOppEditShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOppEditShared.BackColor = System.Drawing.Color.Transparent
        Me.chkOppEditShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkOppEditShared.Location = New System.Drawing.Point(500, 94)
        Me.chkOppEditShared.Name = "chkOppEditShared"
        Me.chkOppEditShared.Size = New System.Drawing.Size(62, 21)
        Me.chkOppEditShared.TabIndex = 11
        Me.chkOppEditShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkOppDeleteShared
        '
        Me.chkOppDeleteShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOppDeleteShared.BackColor = System.Drawing.Color.Transparent
        Me.chkOppDeleteShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkOppDeleteShared.Location = New System.Drawing.Point(568, 94)
        Me.chkOppDeleteShared.Name = "chkOppDeleteShared"
        Me.chkOppDeleteShared.Size = New System.Drawing.Size(66, 21)
        Me.chkOppDeleteShared.TabIndex = 11
        Me.chkOppDeleteShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkQuotationEditShared
        '
        Me.chkQuotationEditShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkQuotationEditShared.BackColor = System.Drawing.Color.Transparent
        Me.chkQuotationEditShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkQuotationEditShared.Location = New System.Drawing.Point(500, 121)
        Me.chkQuotationEditShared.Name = "chkQuotationEditShared"
        Me.chkQuotationEditShared.Size = New System.Drawing.Size(62, 21)
        Me.chkQuotationEditShared.TabIndex = 11
        Me.chkQuotationEditShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkQuotationDeleteShared
        '
        Me.chkQuotationDeleteShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkQuotationDeleteShared.BackColor = System.Drawing.Color.Transparent
        Me.chkQuotationDeleteShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkQuotationDeleteShared.Location = New System.Drawing.Point(568, 121)
        Me.chkQuotationDeleteShared.Name = "chkQuotationDeleteShared"
        Me.chkQuotationDeleteShared.Size = New System.Drawing.Size(66, 21)
        Me.chkQuotationDeleteShared.TabIndex = 11
        Me.chkQuotationDeleteShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActEditShared
        '
        Me.chkActEditShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActEditShared.BackColor = System.Drawing.Color.Transparent
        Me.chkActEditShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkActEditShared.Location = New System.Drawing.Point(500, 175)
        Me.chkActEditShared.Name = "chkActEditShared"
        Me.chkActEditShared.Size = New System.Drawing.Size(62, 21)
        Me.chkActEditShared.TabIndex = 11
        Me.chkActEditShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkSaleEditShared
        '
        Me.chkSaleEditShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSaleEditShared.BackColor = System.Drawing.Color.Transparent
        Me.chkSaleEditShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSaleEditShared.Location = New System.Drawing.Point(500, 148)
        Me.chkSaleEditShared.Name = "chkSaleEditShared"
        Me.chkSaleEditShared.Size = New System.Drawing.Size(62, 21)
        Me.chkSaleEditShared.TabIndex = 11
        Me.chkSaleEditShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkSaleDeleteShared
        '
        Me.chkSaleDeleteShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSaleDeleteShared.BackColor = System.Drawing.Color.Transparent
        Me.chkSaleDeleteShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSaleDeleteShared.Location = New System.Drawing.Point(568, 148)
        Me.chkSaleDeleteShared.Name = "chkSaleDeleteShared"
        Me.chkSaleDeleteShared.Size = New System.Drawing.Size(66, 21)
        Me.chkSaleDeleteShared.TabIndex = 11
        Me.chkSaleDeleteShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActDeleteShared
        '
        Me.chkActDeleteShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActDeleteShared.BackColor = System.Drawing.Color.Transparent
        Me.chkActDeleteShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkActDeleteShared.Location = New System.Drawing.Point(568, 175)
        Me.chkActDeleteShared.Name = "chkActDeleteShared"
        Me.chkActDeleteShared.Size = New System.Drawing.Size(66, 21)
        Me.chkActDeleteShared.TabIndex = 11
        Me.chkActDeleteShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCalendarDeleteShared
        '
        Me.chkCalendarDeleteShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCalendarDeleteShared.BackColor = System.Drawing.Color.Transparent
        Me.chkCalendarDeleteShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCalendarDeleteShared.Location = New System.Drawing.Point(568, 202)
        Me.chkCalendarDeleteShared.Name = "chkCalendarDeleteShared"
        Me.chkCalendarDeleteShared.Size = New System.Drawing.Size(66, 21)
        Me.chkCalendarDeleteShared.TabIndex = 11
        Me.chkCalendarDeleteShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCalendarEditShared
        '
        Me.chkCalendarEditShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCalendarEditShared.BackColor = System.Drawing.Color.Transparent
        Me.chkCalendarEditShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCalendarEditShared.Location = New System.Drawing.Point(500, 202)
        Me.chkCalendarEditShared.Name = "chkCalendarEditShared"
        Me.chkCalendarEditShared.Size = New System.Drawing.Size(62, 21)
        Me.chkCalendarEditShared.TabIndex = 11
        Me.chkCalendarEditShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkLeadsEditShared
        '
        Me.chkLeadsEditShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLeadsEditShared.BackColor = System.Drawing.Color.Transparent
        Me.chkLeadsEditShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkLeadsEditShared.Location = New System.Drawing.Point(500, 229)
        Me.chkLeadsEditShared.Name = "chkLeadsEditShared"
        Me.chkLeadsEditShared.Size = New System.Drawing.Size(62, 21)
        Me.chkLeadsEditShared.TabIndex = 11
        Me.chkLeadsEditShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkLeadsDeleteShared
        '
        Me.chkLeadsDeleteShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLeadsDeleteShared.BackColor = System.Drawing.Color.Transparent
        Me.chkLeadsDeleteShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkLeadsDeleteShared.Location = New System.Drawing.Point(568, 229)
        Me.chkLeadsDeleteShared.Name = "chkLeadsDeleteShared"
        Me.chkLeadsDeleteShared.Size = New System.Drawing.Size(66, 21)
        Me.chkLeadsDeleteShared.TabIndex = 11
        Me.chkLeadsDeleteShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCasesEditShared
        '
        Me.chkCasesEditShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCasesEditShared.BackColor = System.Drawing.Color.Transparent
        Me.chkCasesEditShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCasesEditShared.Location = New System.Drawing.Point(500, 310)
        Me.chkCasesEditShared.Name = "chkCasesEditShared"
        Me.chkCasesEditShared.Size = New System.Drawing.Size(62, 29)
        Me.chkCasesEditShared.TabIndex = 11
        Me.chkCasesEditShared.Visible = False
        Me.chkCasesEditShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCasesDeleteShared
        '
        Me.chkCasesDeleteShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCasesDeleteShared.BackColor = System.Drawing.Color.Transparent
        Me.chkCasesDeleteShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCasesDeleteShared.Location = New System.Drawing.Point(568, 310)
        Me.chkCasesDeleteShared.Name = "chkCasesDeleteShared"
        Me.chkCasesDeleteShared.Size = New System.Drawing.Size(66, 29)
        Me.chkCasesDeleteShared.TabIndex = 11
        Me.chkCasesDeleteShared.Visible = False
        Me.chkCasesDeleteShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCampaignsEditShared
        '
        Me.chkCampaignsEditShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCampaignsEditShared.BackColor = System.Drawing.Color.Transparent
        Me.chkCampaignsEditShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCampaignsEditShared.Location = New System.Drawing.Point(500, 283)
        Me.chkCampaignsEditShared.Name = "chkCampaignsEditShared"
        Me.chkCampaignsEditShared.Size = New System.Drawing.Size(62, 1)
        Me.chkCampaignsEditShared.TabIndex = 11
        Me.chkCampaignsEditShared.Visible = False
        Me.chkCampaignsEditShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkCampaignsDeleteShared
        '
        Me.chkCampaignsDeleteShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCampaignsDeleteShared.BackColor = System.Drawing.Color.Transparent
        Me.chkCampaignsDeleteShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkCampaignsDeleteShared.Location = New System.Drawing.Point(568, 283)
        Me.chkCampaignsDeleteShared.Name = "chkCampaignsDeleteShared"
        Me.chkCampaignsDeleteShared.Size = New System.Drawing.Size(66, 1)
        Me.chkCampaignsDeleteShared.TabIndex = 11
        Me.chkCampaignsDeleteShared.Visible = False
        Me.chkCampaignsDeleteShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkDashboardsEditShared
        '
        Me.chkDashboardsEditShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDashboardsEditShared.BackColor = System.Drawing.Color.Transparent
        Me.chkDashboardsEditShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDashboardsEditShared.Location = New System.Drawing.Point(500, 256)
        Me.chkDashboardsEditShared.Name = "chkDashboardsEditShared"
        Me.chkDashboardsEditShared.Size = New System.Drawing.Size(62, 21)
        Me.chkDashboardsEditShared.TabIndex = 11
        Me.chkDashboardsEditShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkDashboardsDeleteShared
        '
        Me.chkDashboardsDeleteShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDashboardsDeleteShared.BackColor = System.Drawing.Color.Transparent
        Me.chkDashboardsDeleteShared.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDashboardsDeleteShared.Location = New System.Drawing.Point(568, 256)
        Me.chkDashboardsDeleteShared.Name = "chkDashboardsDeleteShared"
        Me.chkDashboardsDeleteShared.Size = New System.Drawing.Size(66, 21)
        Me.chkDashboardsDeleteShared.TabIndex = 11
        Me.chkDashboardsDeleteShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'cbxDataAccess
        '
        Me.cbxDataAccess.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cbxDataAccess.Location = New System.Drawing.Point(91, 12)
        Me.cbxDataAccess.Name = "cbxDataAccess"
        Me.cbxDataAccess.SelectInDataSource = True
        Me.cbxDataAccess.Size = New System.Drawing.Size(187, 20)
        Me.cbxDataAccess.TabIndex = 0
        Me.cbxDataAccess.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(14, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Data Access:"
        '
        'UiTabPage3
        '
        Me.UiTabPage3.Controls.Add(Me.TableLayoutPanel2)
        Me.UiTabPage3.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage3.Name = "UiTabPage3"
        Me.UiTabPage3.Size = New System.Drawing.Size(657, 409)
        Me.UiTabPage3.TabStop = True
        Me.UiTabPage3.Text = "Actions"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.chkActionExcelReports, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.chkActionExportExcel, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.chkActionPrintLabels, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.chkActionPrint, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.chkActionMailMerge, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.chkActionImportData, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.chkActionImportProducts, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.chkActionManageProducts, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.chkActionGroupEdit, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.chkActionMassEmail, 0, 2)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(14, 12)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 8
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(235, 236)
        Me.TableLayoutPanel2.TabIndex = 13
        '
        'chkActionExcelReports
        '
        Me.chkActionExcelReports.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActionExcelReports.BackColor = System.Drawing.Color.Transparent
        Me.chkActionExcelReports.Location = New System.Drawing.Point(120, 111)
        Me.chkActionExcelReports.Name = "chkActionExcelReports"
        Me.chkActionExcelReports.Size = New System.Drawing.Size(112, 21)
        Me.chkActionExcelReports.TabIndex = 17
        Me.chkActionExcelReports.Text = "Excel Reports"
        Me.chkActionExcelReports.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActionExportExcel
        '
        Me.chkActionExportExcel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActionExportExcel.BackColor = System.Drawing.Color.Transparent
        Me.chkActionExportExcel.Location = New System.Drawing.Point(3, 111)
        Me.chkActionExportExcel.Name = "chkActionExportExcel"
        Me.chkActionExportExcel.Size = New System.Drawing.Size(111, 21)
        Me.chkActionExportExcel.TabIndex = 16
        Me.chkActionExportExcel.Text = "Export to Excel"
        Me.chkActionExportExcel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActionPrintLabels
        '
        Me.chkActionPrintLabels.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActionPrintLabels.BackColor = System.Drawing.Color.Transparent
        Me.chkActionPrintLabels.Location = New System.Drawing.Point(120, 84)
        Me.chkActionPrintLabels.Name = "chkActionPrintLabels"
        Me.chkActionPrintLabels.Size = New System.Drawing.Size(112, 21)
        Me.chkActionPrintLabels.TabIndex = 15
        Me.chkActionPrintLabels.Text = "Print labels"
        Me.chkActionPrintLabels.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActionPrint
        '
        Me.chkActionPrint.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActionPrint.BackColor = System.Drawing.Color.Transparent
        Me.chkActionPrint.Location = New System.Drawing.Point(3, 84)
        Me.chkActionPrint.Name = "chkActionPrint"
        Me.chkActionPrint.Size = New System.Drawing.Size(111, 21)
        Me.chkActionPrint.TabIndex = 14
        Me.chkActionPrint.Text = "Print"
        Me.chkActionPrint.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActionMailMerge
        '
        Me.chkActionMailMerge.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActionMailMerge.BackColor = System.Drawing.Color.Transparent
        Me.chkActionMailMerge.Location = New System.Drawing.Point(120, 57)
        Me.chkActionMailMerge.Name = "chkActionMailMerge"
        Me.chkActionMailMerge.Size = New System.Drawing.Size(112, 21)
        Me.chkActionMailMerge.TabIndex = 13
        Me.chkActionMailMerge.Text = "Mail Merge"
        Me.chkActionMailMerge.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActionImportData
        '
        Me.chkActionImportData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActionImportData.BackColor = System.Drawing.Color.Transparent
        Me.chkActionImportData.Location = New System.Drawing.Point(3, 3)
        Me.chkActionImportData.Name = "chkActionImportData"
        Me.chkActionImportData.Size = New System.Drawing.Size(111, 21)
        Me.chkActionImportData.TabIndex = 12
        Me.chkActionImportData.Text = "Import Data"
        Me.chkActionImportData.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActionImportProducts
        '
        Me.chkActionImportProducts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActionImportProducts.BackColor = System.Drawing.Color.Transparent
        Me.chkActionImportProducts.Location = New System.Drawing.Point(3, 30)
        Me.chkActionImportProducts.Name = "chkActionImportProducts"
        Me.chkActionImportProducts.Size = New System.Drawing.Size(111, 21)
        Me.chkActionImportProducts.TabIndex = 12
        Me.chkActionImportProducts.Text = "Import Products"
        Me.chkActionImportProducts.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActionManageProducts
        '
        Me.chkActionManageProducts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActionManageProducts.BackColor = System.Drawing.Color.Transparent
        Me.chkActionManageProducts.Location = New System.Drawing.Point(120, 30)
        Me.chkActionManageProducts.Name = "chkActionManageProducts"
        Me.chkActionManageProducts.Size = New System.Drawing.Size(112, 21)
        Me.chkActionManageProducts.TabIndex = 12
        Me.chkActionManageProducts.Text = "Manage Products"
        Me.chkActionManageProducts.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActionGroupEdit
        '
        Me.chkActionGroupEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActionGroupEdit.BackColor = System.Drawing.Color.Transparent
        Me.chkActionGroupEdit.Location = New System.Drawing.Point(120, 3)
        Me.chkActionGroupEdit.Name = "chkActionGroupEdit"
        Me.chkActionGroupEdit.Size = New System.Drawing.Size(112, 21)
        Me.chkActionGroupEdit.TabIndex = 12
        Me.chkActionGroupEdit.Text = "Group Edit"
        Me.chkActionGroupEdit.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkActionMassEmail
        '
        Me.chkActionMassEmail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkActionMassEmail.BackColor = System.Drawing.Color.Transparent
        Me.chkActionMassEmail.Location = New System.Drawing.Point(3, 57)
        Me.chkActionMassEmail.Name = "chkActionMassEmail"
        Me.chkActionMassEmail.Size = New System.Drawing.Size(111, 21)
        Me.chkActionMassEmail.TabIndex = 12
        Me.chkActionMassEmail.Text = "Mass Email"
        Me.chkActionMassEmail.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkEnabled
        '
        Me.chkEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEnabled.BackColor = System.Drawing.Color.Transparent
        Me.chkEnabled.Checked = True
        Me.chkEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnabled.Location = New System.Drawing.Point(616, 290)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(58, 23)
        Me.chkEnabled.TabIndex = 7
        Me.chkEnabled.Text = "Enabled"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(599, 603)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(518, 603)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 8
        Me.btnOk.Text = "OK"
        Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(85, 5)
        Me.txtName.MaxLength = 32
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(589, 20)
        Me.txtName.TabIndex = 2
        Me.txtName.VisualStyle = Janus.Windows.GridEX.VisualStyle.OfficeXP
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Profile Name"
        '
        'AccessProfileForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(686, 638)
        Me.ControlBox = False
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Name = "AccessProfileForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Access Profile"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        Me.panelManagerActions.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.tabEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEditor.ResumeLayout(False)
        Me.UiTabPage2.ResumeLayout(False)
        Me.UiTabPage2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.UiTabPage3.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
