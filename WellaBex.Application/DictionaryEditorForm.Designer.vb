<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DictionaryEditorForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DictionaryEditorForm))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Encryption Keys")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Users", New System.Windows.Forms.TreeNode() {TreeNode1})
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Groups")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Access Profiles")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Teams")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("States/Provinces")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Time Zones")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Regions")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Countries", New System.Windows.Forms.TreeNode() {TreeNode6, TreeNode7, TreeNode8})
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Lead Sources")
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Products")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Price Levels")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Product Options", New System.Windows.Forms.TreeNode() {TreeNode11, TreeNode12})
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Options")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("General", New System.Windows.Forms.TreeNode() {TreeNode2, TreeNode3, TreeNode4, TreeNode5, TreeNode9, TreeNode10, TreeNode13, TreeNode14})
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Custom Fields")
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Phone Types")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Shipping Address Types")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Billing Address Types")
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("More Details", New System.Windows.Forms.TreeNode() {TreeNode17, TreeNode18, TreeNode19})
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Custom Tabs")
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Account Types #1")
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Account Types #2")
        Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Relationship Types")
        Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Accounts", New System.Windows.Forms.TreeNode() {TreeNode16, TreeNode20, TreeNode21, TreeNode22, TreeNode23, TreeNode24})
        Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Custom Fields")
        Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Phone Types")
        Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Address Types")
        Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Email Types")
        Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("More Details", New System.Windows.Forms.TreeNode() {TreeNode27, TreeNode28, TreeNode29})
        Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Custom Tabs")
        Dim TreeNode32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Contact Types #1")
        Dim TreeNode33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Contact Types #2")
        Dim TreeNode34 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Relationship Types")
        Dim TreeNode35 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Name Prefixes")
        Dim TreeNode36 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Name Suffixes")
        Dim TreeNode37 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Contacts", New System.Windows.Forms.TreeNode() {TreeNode26, TreeNode30, TreeNode31, TreeNode32, TreeNode33, TreeNode34, TreeNode35, TreeNode36})
        Dim TreeNode38 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Custom Fields")
        Dim TreeNode39 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("More Details")
        Dim TreeNode40 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Custom Tabs")
        Dim TreeNode41 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sales Stages")
        Dim TreeNode42 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Decision Roles")
        Dim TreeNode43 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Relationship Types")
        Dim TreeNode44 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Opportunities", New System.Windows.Forms.TreeNode() {TreeNode38, TreeNode39, TreeNode40, TreeNode41, TreeNode42, TreeNode43})
        Dim TreeNode45 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Custom Fields")
        Dim TreeNode46 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Terms")
        Dim TreeNode47 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Active")
        Dim TreeNode48 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Accepted")
        Dim TreeNode49 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Rejected")
        Dim TreeNode50 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Lost")
        Dim TreeNode51 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Other")
        Dim TreeNode52 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Status / Active", New System.Windows.Forms.TreeNode() {TreeNode47, TreeNode48, TreeNode49, TreeNode50, TreeNode51})
        Dim TreeNode53 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Quotations", New System.Windows.Forms.TreeNode() {TreeNode45, TreeNode46, TreeNode52})
        Dim TreeNode54 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Custom Fields")
        Dim TreeNode55 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Lead Stages")
        Dim TreeNode56 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Lead Quality")
        Dim TreeNode57 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Leads", New System.Windows.Forms.TreeNode() {TreeNode54, TreeNode55, TreeNode56})
        Dim TreeNode58 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Custom Fields")
        Dim TreeNode59 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Status")
        Dim TreeNode60 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Categories")
        Dim TreeNode61 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Cases", New System.Windows.Forms.TreeNode() {TreeNode58, TreeNode59, TreeNode60})
        Dim TreeNode62 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Activity Types")
        Dim TreeNode63 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Action Plans")
        Dim TreeNode64 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Categories 1")
        Dim TreeNode65 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Categories 2")
        Dim TreeNode66 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Activities", New System.Windows.Forms.TreeNode() {TreeNode62, TreeNode63, TreeNode64, TreeNode65})
        Dim TreeNode67 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Custom Fields")
        Dim TreeNode68 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Status")
        Dim TreeNode69 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sales", New System.Windows.Forms.TreeNode() {TreeNode67, TreeNode68})
        Dim TreeNode70 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Custom Fields")
        Dim TreeNode71 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Status")
        Dim TreeNode72 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Types")
        Dim TreeNode73 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Campaigns", New System.Windows.Forms.TreeNode() {TreeNode70, TreeNode71, TreeNode72})
        Me.tvwNavigate = New System.Windows.Forms.TreeView()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.tabEditor = New Janus.Windows.UI.Tab.UITab()
        Me.tpAccountDetailFields = New Janus.Windows.UI.Tab.UITabPage()
        Me.AccountDetailFieldsEditorControl1 = New WellaBex.Application.AccountDetailFieldsEditorControl()
        Me.tpAccountOptionFields = New Janus.Windows.UI.Tab.UITabPage()
        Me.AccountOptionFieldsEditorControl1 = New WellaBex.Application.AccountOptionFieldsEditorControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tpStateCountry = New WellaBex.Application.CountryComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gbForm = New Janus.Windows.EditControls.UIGroupBox()
        Me.btnRecreateCache = New Janus.Windows.EditControls.UIButton()
        Me.btnSave = New Janus.Windows.EditControls.UIButton()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.AccountTypes1EditorControl1 = New WellaBex.Application.AccountTypes1EditorControl()
        Me.AccountTypes2EditorControl1 = New WellaBex.Application.AccountTypes2EditorControl()
        Me.ContactDetailFieldsEditorControl1 = New WellaBex.Application.ContactDetailFieldsEditorControl()
        Me.ContactTypes1EditorControl1 = New WellaBex.Application.ContactTypes1EditorControl()
        Me.ContactTypes2EditorControl1 = New WellaBex.Application.ContactTypes2EditorControl()
        Me.OpportunityDetailFieldsEditorControl1 = New WellaBex.Application.OpportunityDetailFieldsEditorControl()
        Me.OpportunityOptionFieldsEditorControl1 = New WellaBex.Application.OpportunityOptionFieldsEditorControl()
        Me.ProductItemsEditorControl1 = New WellaBex.Application.ProductItemsEditorControl()
        Me.SalesStageItemsEditorControl1 = New WellaBex.Application.SalesStageItemsEditorControl()
        Me.LeadSourceItemsEditorControl1 = New WellaBex.Application.NamedObjectsEditorControl()
        Me.DecisionRoleSimpleItemsEditorControl1 = New WellaBex.Application.DecisionRoleSimpleItemsEditorControl()
        Me.ActivityTypeItemsEditorControl1 = New WellaBex.Application.ActivityTypeItemsEditorControl()
        Me.ActionPlanTypeItemsEditorControl1 = New WellaBex.Application.ActionPlanTypeItemsEditorControl()
        Me.UserTeamSimpleItemsEditorControl1 = New WellaBex.Application.UserTeamSimpleItemsEditorControl()
        Me.UsersEditorControl1 = New WellaBex.Application.UsersEditorControl()
        Me.AccountTabsEditorControl1 = New WellaBex.Application.AccountTabsEditorControl()
        Me.ContactTabsEditorControl1 = New WellaBex.Application.ContactTabsEditorControl()
        Me.OpportunityTabsEditorControl1 = New WellaBex.Application.OpportunityTabsEditorControl()
        Me.TermSimpleItemsEditorControl1 = New WellaBex.Application.TermSimpleItemsEditorControl()
        Me.QuotationDetailFieldsEditorControl1 = New WellaBex.Application.QuotationDetailFieldsEditorControl()
        Me.tpStateRegions = New WellaBex.Application.NamedObjectsEditorControl()
        Me.tpAccountTypes1 = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpAccountTypes2 = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpContactDetailFields = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpContactOptionFields = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpContactTypes1 = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpContactTypes2 = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpOpportunityDetailFields = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpOpportunityOptionFields = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpProducts = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpSalesStages = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpLeadSources = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpDecisionRoles = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpActivityTypes = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpActionPlans = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpTeams = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpUsers = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpAccountTabs = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpContactTabs = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpOpportunityTabs = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpQuotationTerms = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpQuotationDetailFields = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpAccountRelTypes = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpContactRelTypes = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpOppRelTypes = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpRegions = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpOptions = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpSalesDetailFields = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpSalesStatus = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpTimeZones = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpQuotationStatusActive = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpQuotationStatusRejected = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpQuotationStatusAccepted = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpQuotationStatusLost = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpQuotationStatusOther = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpAccessProfiles = New Janus.Windows.UI.Tab.UITabPage()
        Me.tpProvinces = New Janus.Windows.UI.Tab.UITabPage()
        CType(Me.tabEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabEditor.SuspendLayout()
        Me.tpAccountDetailFields.SuspendLayout()
        Me.tpAccountOptionFields.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.gbForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbForm.SuspendLayout()
        Me.tpAccountTypes1.SuspendLayout()
        Me.tpAccountTypes2.SuspendLayout()
        Me.tpContactDetailFields.SuspendLayout()
        Me.tpContactTypes1.SuspendLayout()
        Me.tpContactTypes2.SuspendLayout()
        Me.tpOpportunityDetailFields.SuspendLayout()
        Me.tpOpportunityOptionFields.SuspendLayout()
        Me.tpProducts.SuspendLayout()
        Me.tpSalesStages.SuspendLayout()
        Me.tpLeadSources.SuspendLayout()
        Me.tpDecisionRoles.SuspendLayout()
        Me.tpActivityTypes.SuspendLayout()
        Me.tpActionPlans.SuspendLayout()
        Me.tpTeams.SuspendLayout()
        Me.tpUsers.SuspendLayout()
        Me.tpAccountTabs.SuspendLayout()
        Me.tpContactTabs.SuspendLayout()
        Me.tpOpportunityTabs.SuspendLayout()
        Me.tpQuotationTerms.SuspendLayout()
        Me.tpQuotationDetailFields.SuspendLayout()
        Me.tpProvinces.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvwNavigate
        '
        Me.tvwNavigate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tvwNavigate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvwNavigate.FullRowSelect = True
        Me.tvwNavigate.HideSelection = False
        Me.tvwNavigate.Location = New System.Drawing.Point(9, 9)
        Me.tvwNavigate.Margin = New System.Windows.Forms.Padding(0)
        Me.tvwNavigate.Name = "tvwNavigate"
        TreeNode1.Name = "CryptoKeys"
        TreeNode1.Text = "Encryption Keys"
        TreeNode2.Name = "Users"
        TreeNode2.Text = "Users"
        TreeNode3.Name = "UserGroups"
        TreeNode3.Text = "Groups"
        TreeNode4.Name = "AccessProfiles"
        TreeNode4.Text = "Access Profiles"
        TreeNode5.Name = "Teams"
        TreeNode5.Text = "Teams"
        TreeNode6.Name = "StatesProvinces"
        TreeNode6.Text = "States/Provinces"
        TreeNode7.Name = "TimeZones"
        TreeNode7.Text = "Time Zones"
        TreeNode8.Name = "Regions"
        TreeNode8.Text = "Regions"
        TreeNode9.Name = "Countries"
        TreeNode9.Text = "Countries"
        TreeNode10.Name = "LeadSourceTypes"
        TreeNode10.Text = "Lead Sources"
        TreeNode11.Name = "Products"
        TreeNode11.Text = "Products"
        TreeNode12.Name = "PriceLevels"
        TreeNode12.Text = "Price Levels"
        TreeNode13.Name = "ProductOptions"
        TreeNode13.Text = "Product Options"
        TreeNode14.Name = "Options"
        TreeNode14.Text = "Options"
        TreeNode15.Name = "UsersTeams"
        TreeNode15.Text = "General"
        TreeNode16.Name = "AccountDetailFields"
        TreeNode16.Text = "Custom Fields"
        TreeNode17.Name = "AccountPhoneTypes"
        TreeNode17.Text = "Phone Types"
        TreeNode18.Name = "AccountShippingAddressTypes"
        TreeNode18.Text = "Shipping Address Types"
        TreeNode19.Name = "AccountBillingAddressTypes"
        TreeNode19.Text = "Billing Address Types"
        TreeNode20.Name = "AccountOptionFields"
        TreeNode20.Text = "More Details"
        TreeNode21.Name = "AccountTabs"
        TreeNode21.Text = "Custom Tabs"
        TreeNode22.Name = "AccountType1"
        TreeNode22.Text = "Account Types #1"
        TreeNode23.Name = "AccountType2"
        TreeNode23.Text = "Account Types #2"
        TreeNode24.Name = "AccountRelTypes"
        TreeNode24.Text = "Relationship Types"
        TreeNode25.Name = "Accounts"
        TreeNode25.Text = "Accounts"
        TreeNode26.Name = "ContactDetailFields"
        TreeNode26.Text = "Custom Fields"
        TreeNode27.Name = "ContactPhoneTypes"
        TreeNode27.Text = "Phone Types"
        TreeNode28.Name = "ContactAddressTypes"
        TreeNode28.Text = "Address Types"
        TreeNode29.Name = "ContactEmailTypes"
        TreeNode29.Text = "Email Types"
        TreeNode30.Name = "ContactOptionFields"
        TreeNode30.Text = "More Details"
        TreeNode31.Name = "ContactTabs"
        TreeNode31.Text = "Custom Tabs"
        TreeNode32.Name = "ContactType1"
        TreeNode32.Text = "Contact Types #1"
        TreeNode33.Name = "ContactType2"
        TreeNode33.Text = "Contact Types #2"
        TreeNode34.Name = "ContactRelTypes"
        TreeNode34.Text = "Relationship Types"
        TreeNode35.Name = "ContactPrefixes"
        TreeNode35.Text = "Name Prefixes"
        TreeNode36.Name = "ContactSuffixes"
        TreeNode36.Text = "Name Suffixes"
        TreeNode37.Name = "Contacts"
        TreeNode37.Text = "Contacts"
        TreeNode38.Name = "OpportunityDetailFields"
        TreeNode38.Text = "Custom Fields"
        TreeNode39.Name = "OpportunityOptionFields"
        TreeNode39.Text = "More Details"
        TreeNode40.Name = "OpportunityTabs"
        TreeNode40.Text = "Custom Tabs"
        TreeNode41.Name = "SalesStages"
        TreeNode41.Text = "Sales Stages"
        TreeNode42.Name = "DecisionRoles"
        TreeNode42.Text = "Decision Roles"
        TreeNode43.Name = "OppRelTypes"
        TreeNode43.Text = "Relationship Types"
        TreeNode44.Name = "Opportunities"
        TreeNode44.Text = "Opportunities"
        TreeNode45.Name = "QuotationDetailFields"
        TreeNode45.Text = "Custom Fields"
        TreeNode46.Name = "QuotationTerms"
        TreeNode46.Text = "Terms"
        TreeNode47.Name = "QuotationStatusActive"
        TreeNode47.Text = "Active"
        TreeNode48.Name = "QuotationStatusAccepted"
        TreeNode48.Text = "Accepted"
        TreeNode49.Name = "QuotationStatusRejected"
        TreeNode49.Text = "Rejected"
        TreeNode50.Name = "QuotationStatusLost"
        TreeNode50.Text = "Lost"
        TreeNode51.Name = "QuotationStatusOther"
        TreeNode51.Text = "Other"
        TreeNode52.Name = "QuotationStatus"
        TreeNode52.Text = "Status / Active"
        TreeNode53.Name = "Quotations"
        TreeNode53.Text = "Quotations"
        TreeNode54.Name = "LeadsDetailFields"
        TreeNode54.Text = "Custom Fields"
        TreeNode55.Name = "LeadStages"
        TreeNode55.Text = "Lead Stages"
        TreeNode56.Name = "LeadQuality"
        TreeNode56.Text = "Lead Quality"
        TreeNode57.Name = "Leads"
        TreeNode57.Text = "Leads"
        TreeNode58.Name = "CasesDetailFields"
        TreeNode58.Text = "Custom Fields"
        TreeNode59.Name = "CasesStatus"
        TreeNode59.Text = "Status"
        TreeNode60.Name = "CasesCategories"
        TreeNode60.Text = "Categories"
        TreeNode61.Name = "Cases"
        TreeNode61.Text = "Cases"
        TreeNode62.Name = "ActivityTypes"
        TreeNode62.Text = "Activity Types"
        TreeNode63.Name = "ActionPlans"
        TreeNode63.Text = "Action Plans"
        TreeNode64.Name = "ActivityCat1"
        TreeNode64.Text = "Categories 1"
        TreeNode65.Name = "ActivityCat2"
        TreeNode65.Text = "Categories 2"
        TreeNode66.Name = "Activities"
        TreeNode66.Text = "Activities"
        TreeNode67.Name = "SalesDetailFields"
        TreeNode67.Text = "Custom Fields"
        TreeNode68.Name = "SalesStatus"
        TreeNode68.Text = "Status"
        TreeNode69.Name = "Sales"
        TreeNode69.Text = "Sales"
        TreeNode70.Name = "CampaignsDetailFields"
        TreeNode70.Text = "Custom Fields"
        TreeNode71.Name = "CampaignsStatuses"
        TreeNode71.Text = "Status"
        TreeNode72.Name = "CampaignsTypes"
        TreeNode72.Text = "Types"
        TreeNode73.Name = "Campaigns"
        TreeNode73.Text = "Campaigns"
        Me.tvwNavigate.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode15, TreeNode25, TreeNode37, TreeNode44, TreeNode53, TreeNode57, TreeNode61, TreeNode66, TreeNode69, TreeNode73})
        Me.tvwNavigate.PathSeparator = " - "
        Me.tvwNavigate.Size = New System.Drawing.Size(201, 470)
        Me.tvwNavigate.TabIndex = 0
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.BackColor = System.Drawing.Color.Transparent
        Me.lblCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCaption.Location = New System.Drawing.Point(213, 9)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(38, 13)
        Me.lblCaption.TabIndex = 1
        Me.lblCaption.Text = "Label1"
        '
        'tabEditor
        '
        Me.tabEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabEditor.BackColor = System.Drawing.Color.Transparent
        Me.tabEditor.Location = New System.Drawing.Point(216, 25)
        Me.tabEditor.Margin = New System.Windows.Forms.Padding(0)
        Me.tabEditor.MultiLine = True
        Me.tabEditor.Name = "tabEditor"
        Me.tabEditor.Size = New System.Drawing.Size(591, 454)
        Me.tabEditor.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabEditor.TabIndex = 2
        Me.tabEditor.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.tpAccountDetailFields, Me.tpAccountOptionFields})
        Me.tabEditor.TabStop = False
        Me.tabEditor.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.Office2007
        '
        'tpAccountDetailFields
        '
        Me.tpAccountDetailFields.Controls.Add(Me.AccountDetailFieldsEditorControl1)
        Me.tpAccountDetailFields.Key = "tpAccountDetailFields"
        Me.tpAccountDetailFields.Location = New System.Drawing.Point(1, 22)
        Me.tpAccountDetailFields.Name = "tpAccountDetailFields"
        Me.tpAccountDetailFields.Size = New System.Drawing.Size(589, 431)
        Me.tpAccountDetailFields.TabStop = True
        '
        'AccountDetailFieldsEditorControl1
        '
        Me.AccountDetailFieldsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.AccountDetailFieldsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountDetailFieldsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.AccountDetailFieldsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.AccountDetailFieldsEditorControl1.Name = "AccountDetailFieldsEditorControl1"
        Me.AccountDetailFieldsEditorControl1.Size = New System.Drawing.Size(589, 431)
        Me.AccountDetailFieldsEditorControl1.TabIndex = 0
        '
        'tpAccountOptionFields
        '
        Me.tpAccountOptionFields.Controls.Add(Me.AccountOptionFieldsEditorControl1)
        Me.tpAccountOptionFields.Key = "tpAccountOptionFields"
        Me.tpAccountOptionFields.Location = New System.Drawing.Point(0, 0)
        Me.tpAccountOptionFields.Name = "tpAccountOptionFields"
        Me.tpAccountOptionFields.Size = New System.Drawing.Size(0, 0)
        Me.tpAccountOptionFields.TabStop = True
        '
        'AccountOptionFieldsEditorControl1
        '
        Me.AccountOptionFieldsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.AccountOptionFieldsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountOptionFieldsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.AccountOptionFieldsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.AccountOptionFieldsEditorControl1.Name = "AccountOptionFieldsEditorControl1"
        Me.AccountOptionFieldsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.AccountOptionFieldsEditorControl1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.tpStateCountry)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(0, 47)
        Me.Panel1.TabIndex = 4
        '
        'tpStateCountry
        '
        Me.tpStateCountry.AllowText = False
        Me.tpStateCountry.Location = New System.Drawing.Point(86, 8)
        Me.tpStateCountry.Name = "tpStateCountry"
        Me.tpStateCountry.Size = New System.Drawing.Size(134, 23)
        Me.tpStateCountry.TabIndex = 2
        Me.tpStateCountry.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(3, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Country code:"
        '
        'gbForm
        '
        Me.gbForm.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.ControlPanel
        Me.gbForm.Controls.Add(Me.tvwNavigate)
        Me.gbForm.Controls.Add(Me.lblCaption)
        Me.gbForm.Controls.Add(Me.btnRecreateCache)
        Me.gbForm.Controls.Add(Me.btnSave)
        Me.gbForm.Controls.Add(Me.btnCancel)
        Me.gbForm.Controls.Add(Me.tabEditor)
        Me.gbForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbForm.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbForm.Location = New System.Drawing.Point(0, 0)
        Me.gbForm.Name = "gbForm"
        Me.gbForm.Size = New System.Drawing.Size(816, 524)
        Me.gbForm.TabIndex = 0
        Me.gbForm.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'btnRecreateCache
        '
        Me.btnRecreateCache.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRecreateCache.Location = New System.Drawing.Point(9, 489)
        Me.btnRecreateCache.Name = "btnRecreateCache"
        Me.btnRecreateCache.Size = New System.Drawing.Size(201, 23)
        Me.btnRecreateCache.TabIndex = 3
        Me.btnRecreateCache.Text = "Recreate Cache"
        Me.btnRecreateCache.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(648, 489)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "OK"
        Me.btnSave.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(729, 489)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'BackgroundWorker1
        '
        '
        'AccountTypes1EditorControl1
        '
        Me.AccountTypes1EditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.AccountTypes1EditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountTypes1EditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.AccountTypes1EditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.AccountTypes1EditorControl1.Name = "AccountTypes1EditorControl1"
        Me.AccountTypes1EditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.AccountTypes1EditorControl1.TabIndex = 0
        '
        'AccountTypes2EditorControl1
        '
        Me.AccountTypes2EditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.AccountTypes2EditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountTypes2EditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.AccountTypes2EditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.AccountTypes2EditorControl1.Name = "AccountTypes2EditorControl1"
        Me.AccountTypes2EditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.AccountTypes2EditorControl1.TabIndex = 0
        '
        'ContactDetailFieldsEditorControl1
        '
        Me.ContactDetailFieldsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.ContactDetailFieldsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContactDetailFieldsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ContactDetailFieldsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.ContactDetailFieldsEditorControl1.Name = "ContactDetailFieldsEditorControl1"
        Me.ContactDetailFieldsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.ContactDetailFieldsEditorControl1.TabIndex = 0
        '
        'ContactTypes1EditorControl1
        '
        Me.ContactTypes1EditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.ContactTypes1EditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContactTypes1EditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ContactTypes1EditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.ContactTypes1EditorControl1.Name = "ContactTypes1EditorControl1"
        Me.ContactTypes1EditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.ContactTypes1EditorControl1.TabIndex = 0
        '
        'ContactTypes2EditorControl1
        '
        Me.ContactTypes2EditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.ContactTypes2EditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContactTypes2EditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ContactTypes2EditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.ContactTypes2EditorControl1.Name = "ContactTypes2EditorControl1"
        Me.ContactTypes2EditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.ContactTypes2EditorControl1.TabIndex = 0
        '
        'OpportunityDetailFieldsEditorControl1
        '
        Me.OpportunityDetailFieldsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.OpportunityDetailFieldsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpportunityDetailFieldsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.OpportunityDetailFieldsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.OpportunityDetailFieldsEditorControl1.Name = "OpportunityDetailFieldsEditorControl1"
        Me.OpportunityDetailFieldsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.OpportunityDetailFieldsEditorControl1.TabIndex = 0
        '
        'OpportunityOptionFieldsEditorControl1
        '
        Me.OpportunityOptionFieldsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.OpportunityOptionFieldsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpportunityOptionFieldsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.OpportunityOptionFieldsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.OpportunityOptionFieldsEditorControl1.Name = "OpportunityOptionFieldsEditorControl1"
        Me.OpportunityOptionFieldsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.OpportunityOptionFieldsEditorControl1.TabIndex = 0
        '
        'ProductItemsEditorControl1
        '
        Me.ProductItemsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.ProductItemsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProductItemsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ProductItemsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.ProductItemsEditorControl1.Name = "ProductItemsEditorControl1"
        Me.ProductItemsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.ProductItemsEditorControl1.TabIndex = 0
        '
        'SalesStageItemsEditorControl1
        '
        Me.SalesStageItemsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.SalesStageItemsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SalesStageItemsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.SalesStageItemsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.SalesStageItemsEditorControl1.Name = "SalesStageItemsEditorControl1"
        Me.SalesStageItemsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.SalesStageItemsEditorControl1.TabIndex = 0
        '
        'LeadSourceItemsEditorControl1
        '
        Me.LeadSourceItemsEditorControl1.AllowEditPermissions = False
        Me.LeadSourceItemsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.LeadSourceItemsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LeadSourceItemsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.LeadSourceItemsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.LeadSourceItemsEditorControl1.Name = "LeadSourceItemsEditorControl1"
        Me.LeadSourceItemsEditorControl1.ObjectTypeCaption = "!Set ObjectTypeCaption property!"
        Me.LeadSourceItemsEditorControl1.ObjectTypeID = CType(resources.GetObject("LeadSourceItemsEditorControl1.ObjectTypeID"), WellaBex.CommonData.ObjectTypeID)
        Me.LeadSourceItemsEditorControl1.RequireSourceID = False
        Me.LeadSourceItemsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.LeadSourceItemsEditorControl1.SourceID = Nothing
        Me.LeadSourceItemsEditorControl1.TabIndex = 0
        '
        'DecisionRoleSimpleItemsEditorControl1
        '
        Me.DecisionRoleSimpleItemsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.DecisionRoleSimpleItemsEditorControl1.ColumnBoundFiled = "DecisionRole"
        Me.DecisionRoleSimpleItemsEditorControl1.ColumnHeader = "Decision Role"
        Me.DecisionRoleSimpleItemsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DecisionRoleSimpleItemsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.DecisionRoleSimpleItemsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.DecisionRoleSimpleItemsEditorControl1.Name = "DecisionRoleSimpleItemsEditorControl1"
        Me.DecisionRoleSimpleItemsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.DecisionRoleSimpleItemsEditorControl1.TabIndex = 0
        '
        'ActivityTypeItemsEditorControl1
        '
        Me.ActivityTypeItemsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.ActivityTypeItemsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActivityTypeItemsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ActivityTypeItemsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.ActivityTypeItemsEditorControl1.Name = "ActivityTypeItemsEditorControl1"
        Me.ActivityTypeItemsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.ActivityTypeItemsEditorControl1.TabIndex = 0
        '
        'ActionPlanTypeItemsEditorControl1
        '
        Me.ActionPlanTypeItemsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.ActionPlanTypeItemsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActionPlanTypeItemsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ActionPlanTypeItemsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.ActionPlanTypeItemsEditorControl1.Name = "ActionPlanTypeItemsEditorControl1"
        Me.ActionPlanTypeItemsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.ActionPlanTypeItemsEditorControl1.TabIndex = 0
        '
        'UserTeamSimpleItemsEditorControl1
        '
        Me.UserTeamSimpleItemsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.UserTeamSimpleItemsEditorControl1.ColumnBoundFiled = "UserTeam"
        Me.UserTeamSimpleItemsEditorControl1.ColumnHeader = "User Team"
        Me.UserTeamSimpleItemsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserTeamSimpleItemsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.UserTeamSimpleItemsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.UserTeamSimpleItemsEditorControl1.Name = "UserTeamSimpleItemsEditorControl1"
        Me.UserTeamSimpleItemsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.UserTeamSimpleItemsEditorControl1.TabIndex = 0
        '
        'UsersEditorControl1
        '
        Me.UsersEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.UsersEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UsersEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.UsersEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.UsersEditorControl1.Name = "UsersEditorControl1"
        Me.UsersEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.UsersEditorControl1.TabIndex = 0
        '
        'AccountTabsEditorControl1
        '
        Me.AccountTabsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.AccountTabsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountTabsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.AccountTabsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.AccountTabsEditorControl1.Name = "AccountTabsEditorControl1"
        Me.AccountTabsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.AccountTabsEditorControl1.TabIndex = 0
        '
        'ContactTabsEditorControl1
        '
        Me.ContactTabsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.ContactTabsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContactTabsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ContactTabsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.ContactTabsEditorControl1.Name = "ContactTabsEditorControl1"
        Me.ContactTabsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.ContactTabsEditorControl1.TabIndex = 0
        '
        'OpportunityTabsEditorControl1
        '
        Me.OpportunityTabsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.OpportunityTabsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpportunityTabsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.OpportunityTabsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.OpportunityTabsEditorControl1.Name = "OpportunityTabsEditorControl1"
        Me.OpportunityTabsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.OpportunityTabsEditorControl1.TabIndex = 0
        '
        'TermSimpleItemsEditorControl1
        '
        Me.TermSimpleItemsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.TermSimpleItemsEditorControl1.ColumnBoundFiled = "Term"
        Me.TermSimpleItemsEditorControl1.ColumnHeader = "Term"
        Me.TermSimpleItemsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TermSimpleItemsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.TermSimpleItemsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.TermSimpleItemsEditorControl1.Name = "TermSimpleItemsEditorControl1"
        Me.TermSimpleItemsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.TermSimpleItemsEditorControl1.TabIndex = 0
        '
        'QuotationDetailFieldsEditorControl1
        '
        Me.QuotationDetailFieldsEditorControl1.BackColor = System.Drawing.Color.Transparent
        Me.QuotationDetailFieldsEditorControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QuotationDetailFieldsEditorControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.QuotationDetailFieldsEditorControl1.Location = New System.Drawing.Point(0, 0)
        Me.QuotationDetailFieldsEditorControl1.Name = "QuotationDetailFieldsEditorControl1"
        Me.QuotationDetailFieldsEditorControl1.Size = New System.Drawing.Size(0, 0)
        Me.QuotationDetailFieldsEditorControl1.TabIndex = 0
        '
        'tpStateRegions
        '
        Me.tpStateRegions.AllowEditPermissions = False
        Me.tpStateRegions.BackColor = System.Drawing.Color.Transparent
        Me.tpStateRegions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tpStateRegions.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.tpStateRegions.Location = New System.Drawing.Point(0, 47)
        Me.tpStateRegions.Name = "tpStateRegions"
        Me.tpStateRegions.ObjectTypeCaption = "!Set ObjectTypeCaption property!"
        Me.tpStateRegions.ObjectTypeID = CType(resources.GetObject("tpStateRegions.ObjectTypeID"), WellaBex.CommonData.ObjectTypeID)
        Me.tpStateRegions.RequireSourceID = False
        Me.tpStateRegions.Size = New System.Drawing.Size(0, -47)
        Me.tpStateRegions.SourceID = Nothing
        Me.tpStateRegions.TabIndex = 3
        Me.tpStateRegions.Visible = False
        '
        'tpAccountTypes1
        '
        Me.tpAccountTypes1.Controls.Add(Me.AccountTypes1EditorControl1)
        Me.tpAccountTypes1.Key = "tpAccountTypes1"
        Me.tpAccountTypes1.Location = New System.Drawing.Point(0, 0)
        Me.tpAccountTypes1.Name = "tpAccountTypes1"
        Me.tpAccountTypes1.Size = New System.Drawing.Size(0, 0)
        Me.tpAccountTypes1.TabStop = True
        '
        'tpAccountTypes2
        '
        Me.tpAccountTypes2.Controls.Add(Me.AccountTypes2EditorControl1)
        Me.tpAccountTypes2.Key = "tpAccountTypes2"
        Me.tpAccountTypes2.Location = New System.Drawing.Point(0, 0)
        Me.tpAccountTypes2.Name = "tpAccountTypes2"
        Me.tpAccountTypes2.Size = New System.Drawing.Size(0, 0)
        Me.tpAccountTypes2.TabStop = True
        '
        'tpContactDetailFields
        '
        Me.tpContactDetailFields.Controls.Add(Me.ContactDetailFieldsEditorControl1)
        Me.tpContactDetailFields.Key = "tpContactDetailFields"
        Me.tpContactDetailFields.Location = New System.Drawing.Point(0, 0)
        Me.tpContactDetailFields.Name = "tpContactDetailFields"
        Me.tpContactDetailFields.Size = New System.Drawing.Size(0, 0)
        Me.tpContactDetailFields.TabStop = True
        '
        'tpContactOptionFields
        '
        Me.tpContactOptionFields.Key = "tpContactOptionFields"
        Me.tpContactOptionFields.Location = New System.Drawing.Point(0, 0)
        Me.tpContactOptionFields.Name = "tpContactOptionFields"
        Me.tpContactOptionFields.Size = New System.Drawing.Size(0, 0)
        Me.tpContactOptionFields.TabStop = True
        '
        'tpContactTypes1
        '
        Me.tpContactTypes1.Controls.Add(Me.ContactTypes1EditorControl1)
        Me.tpContactTypes1.Key = "tpContactTypes1"
        Me.tpContactTypes1.Location = New System.Drawing.Point(0, 0)
        Me.tpContactTypes1.Name = "tpContactTypes1"
        Me.tpContactTypes1.Size = New System.Drawing.Size(0, 0)
        Me.tpContactTypes1.TabStop = True
        '
        'tpContactTypes2
        '
        Me.tpContactTypes2.Controls.Add(Me.ContactTypes2EditorControl1)
        Me.tpContactTypes2.Key = "tpContactTypes2"
        Me.tpContactTypes2.Location = New System.Drawing.Point(0, 0)
        Me.tpContactTypes2.Name = "tpContactTypes2"
        Me.tpContactTypes2.Size = New System.Drawing.Size(0, 0)
        Me.tpContactTypes2.TabStop = True
        '
        'tpOpportunityDetailFields
        '
        Me.tpOpportunityDetailFields.Controls.Add(Me.OpportunityDetailFieldsEditorControl1)
        Me.tpOpportunityDetailFields.Key = "tpOpportunityDetailFields"
        Me.tpOpportunityDetailFields.Location = New System.Drawing.Point(0, 0)
        Me.tpOpportunityDetailFields.Name = "tpOpportunityDetailFields"
        Me.tpOpportunityDetailFields.Size = New System.Drawing.Size(0, 0)
        Me.tpOpportunityDetailFields.TabStop = True
        '
        'tpOpportunityOptionFields
        '
        Me.tpOpportunityOptionFields.Controls.Add(Me.OpportunityOptionFieldsEditorControl1)
        Me.tpOpportunityOptionFields.Key = "tpOpportunityOptionFields"
        Me.tpOpportunityOptionFields.Location = New System.Drawing.Point(0, 0)
        Me.tpOpportunityOptionFields.Name = "tpOpportunityOptionFields"
        Me.tpOpportunityOptionFields.Size = New System.Drawing.Size(0, 0)
        Me.tpOpportunityOptionFields.TabStop = True
        '
        'tpProducts
        '
        Me.tpProducts.Controls.Add(Me.ProductItemsEditorControl1)
        Me.tpProducts.Key = "tpProducts"
        Me.tpProducts.Location = New System.Drawing.Point(0, 0)
        Me.tpProducts.Name = "tpProducts"
        Me.tpProducts.Size = New System.Drawing.Size(0, 0)
        Me.tpProducts.TabStop = True
        '
        'tpSalesStages
        '
        Me.tpSalesStages.Controls.Add(Me.SalesStageItemsEditorControl1)
        Me.tpSalesStages.Key = "tpSalesStages"
        Me.tpSalesStages.Location = New System.Drawing.Point(0, 0)
        Me.tpSalesStages.Name = "tpSalesStages"
        Me.tpSalesStages.Size = New System.Drawing.Size(0, 0)
        Me.tpSalesStages.TabStop = True
        '
        'tpLeadSources
        '
        Me.tpLeadSources.Controls.Add(Me.LeadSourceItemsEditorControl1)
        Me.tpLeadSources.Key = "tpLeadSources"
        Me.tpLeadSources.Location = New System.Drawing.Point(0, 0)
        Me.tpLeadSources.Name = "tpLeadSources"
        Me.tpLeadSources.Size = New System.Drawing.Size(0, 0)
        Me.tpLeadSources.TabStop = True
        '
        'tpDecisionRoles
        '
        Me.tpDecisionRoles.Controls.Add(Me.DecisionRoleSimpleItemsEditorControl1)
        Me.tpDecisionRoles.Key = "tpDecisionRoles"
        Me.tpDecisionRoles.Location = New System.Drawing.Point(0, 0)
        Me.tpDecisionRoles.Name = "tpDecisionRoles"
        Me.tpDecisionRoles.Size = New System.Drawing.Size(0, 0)
        Me.tpDecisionRoles.TabStop = True
        '
        'tpActivityTypes
        '
        Me.tpActivityTypes.Controls.Add(Me.ActivityTypeItemsEditorControl1)
        Me.tpActivityTypes.Key = "tpActivityTypes"
        Me.tpActivityTypes.Location = New System.Drawing.Point(0, 0)
        Me.tpActivityTypes.Name = "tpActivityTypes"
        Me.tpActivityTypes.Size = New System.Drawing.Size(0, 0)
        Me.tpActivityTypes.TabStop = True
        '
        'tpActionPlans
        '
        Me.tpActionPlans.Controls.Add(Me.ActionPlanTypeItemsEditorControl1)
        Me.tpActionPlans.Key = "tpActionPlans"
        Me.tpActionPlans.Location = New System.Drawing.Point(0, 0)
        Me.tpActionPlans.Name = "tpActionPlans"
        Me.tpActionPlans.Size = New System.Drawing.Size(0, 0)
        Me.tpActionPlans.TabStop = True
        '
        'tpTeams
        '
        Me.tpTeams.Controls.Add(Me.UserTeamSimpleItemsEditorControl1)
        Me.tpTeams.Key = "tpTeams"
        Me.tpTeams.Location = New System.Drawing.Point(0, 0)
        Me.tpTeams.Name = "tpTeams"
        Me.tpTeams.Size = New System.Drawing.Size(0, 0)
        Me.tpTeams.TabStop = True
        '
        'tpUsers
        '
        Me.tpUsers.Controls.Add(Me.UsersEditorControl1)
        Me.tpUsers.Key = "tpUsers"
        Me.tpUsers.Location = New System.Drawing.Point(0, 0)
        Me.tpUsers.Name = "tpUsers"
        Me.tpUsers.Size = New System.Drawing.Size(0, 0)
        Me.tpUsers.TabStop = True
        '
        'tpAccountTabs
        '
        Me.tpAccountTabs.Controls.Add(Me.AccountTabsEditorControl1)
        Me.tpAccountTabs.Key = "tpAccountTabs"
        Me.tpAccountTabs.Location = New System.Drawing.Point(0, 0)
        Me.tpAccountTabs.Name = "tpAccountTabs"
        Me.tpAccountTabs.Size = New System.Drawing.Size(0, 0)
        Me.tpAccountTabs.TabStop = True
        '
        'tpContactTabs
        '
        Me.tpContactTabs.Controls.Add(Me.ContactTabsEditorControl1)
        Me.tpContactTabs.Key = "tpContactTabs"
        Me.tpContactTabs.Location = New System.Drawing.Point(0, 0)
        Me.tpContactTabs.Name = "tpContactTabs"
        Me.tpContactTabs.Size = New System.Drawing.Size(0, 0)
        Me.tpContactTabs.TabStop = True
        '
        'tpOpportunityTabs
        '
        Me.tpOpportunityTabs.Controls.Add(Me.OpportunityTabsEditorControl1)
        Me.tpOpportunityTabs.Key = "tpOpportunityTabs"
        Me.tpOpportunityTabs.Location = New System.Drawing.Point(0, 0)
        Me.tpOpportunityTabs.Name = "tpOpportunityTabs"
        Me.tpOpportunityTabs.Size = New System.Drawing.Size(0, 0)
        Me.tpOpportunityTabs.TabStop = True
        '
        'tpQuotationTerms
        '
        Me.tpQuotationTerms.Controls.Add(Me.TermSimpleItemsEditorControl1)
        Me.tpQuotationTerms.Key = "tpQuotationTerms"
        Me.tpQuotationTerms.Location = New System.Drawing.Point(0, 0)
        Me.tpQuotationTerms.Name = "tpQuotationTerms"
        Me.tpQuotationTerms.Size = New System.Drawing.Size(0, 0)
        Me.tpQuotationTerms.TabStop = True
        '
        'tpQuotationDetailFields
        '
        Me.tpQuotationDetailFields.Controls.Add(Me.QuotationDetailFieldsEditorControl1)
        Me.tpQuotationDetailFields.Key = "tpQuotationDetailFields"
        Me.tpQuotationDetailFields.Location = New System.Drawing.Point(0, 0)
        Me.tpQuotationDetailFields.Name = "tpQuotationDetailFields"
        Me.tpQuotationDetailFields.Size = New System.Drawing.Size(0, 0)
        Me.tpQuotationDetailFields.TabStop = True
        '
        'tpAccountRelTypes
        '
        Me.tpAccountRelTypes.Key = "tpAccountRelTypes"
        Me.tpAccountRelTypes.Location = New System.Drawing.Point(0, 0)
        Me.tpAccountRelTypes.Name = "tpAccountRelTypes"
        Me.tpAccountRelTypes.Size = New System.Drawing.Size(0, 0)
        Me.tpAccountRelTypes.TabStop = True
        '
        'tpContactRelTypes
        '
        Me.tpContactRelTypes.Key = "tpContactRelTypes"
        Me.tpContactRelTypes.Location = New System.Drawing.Point(0, 0)
        Me.tpContactRelTypes.Name = "tpContactRelTypes"
        Me.tpContactRelTypes.Size = New System.Drawing.Size(0, 0)
        Me.tpContactRelTypes.TabStop = True
        '
        'tpOppRelTypes
        '
        Me.tpOppRelTypes.Key = "tpOppRelTypes"
        Me.tpOppRelTypes.Location = New System.Drawing.Point(0, 0)
        Me.tpOppRelTypes.Name = "tpOppRelTypes"
        Me.tpOppRelTypes.Size = New System.Drawing.Size(0, 0)
        Me.tpOppRelTypes.TabStop = True
        '
        'tpRegions
        '
        Me.tpRegions.Key = "tpRegions"
        Me.tpRegions.Location = New System.Drawing.Point(0, 0)
        Me.tpRegions.Name = "tpRegions"
        Me.tpRegions.Size = New System.Drawing.Size(0, 0)
        Me.tpRegions.TabStop = True
        '
        'tpOptions
        '
        Me.tpOptions.Key = "tpOptions"
        Me.tpOptions.Location = New System.Drawing.Point(0, 0)
        Me.tpOptions.Name = "tpOptions"
        Me.tpOptions.Size = New System.Drawing.Size(0, 0)
        Me.tpOptions.TabStop = True
        '
        'tpSalesDetailFields
        '
        Me.tpSalesDetailFields.Key = "tpSalesDetailFields"
        Me.tpSalesDetailFields.Location = New System.Drawing.Point(0, 0)
        Me.tpSalesDetailFields.Name = "tpSalesDetailFields"
        Me.tpSalesDetailFields.Size = New System.Drawing.Size(0, 0)
        Me.tpSalesDetailFields.TabStop = True
        '
        'tpSalesStatus
        '
        Me.tpSalesStatus.Key = "tpSalesStatus"
        Me.tpSalesStatus.Location = New System.Drawing.Point(0, 0)
        Me.tpSalesStatus.Name = "tpSalesStatus"
        Me.tpSalesStatus.Size = New System.Drawing.Size(0, 0)
        Me.tpSalesStatus.TabStop = True
        '
        'tpTimeZones
        '
        Me.tpTimeZones.Key = "tpTimeZones"
        Me.tpTimeZones.Location = New System.Drawing.Point(0, 0)
        Me.tpTimeZones.Name = "tpTimeZones"
        Me.tpTimeZones.Size = New System.Drawing.Size(0, 0)
        Me.tpTimeZones.TabStop = True
        '
        'tpQuotationStatusActive
        '
        Me.tpQuotationStatusActive.Key = "tpQuotationStatusActive"
        Me.tpQuotationStatusActive.Location = New System.Drawing.Point(0, 0)
        Me.tpQuotationStatusActive.Name = "tpQuotationStatusActive"
        Me.tpQuotationStatusActive.Size = New System.Drawing.Size(0, 0)
        Me.tpQuotationStatusActive.TabStop = True
        '
        'tpQuotationStatusRejected
        '
        Me.tpQuotationStatusRejected.Key = "tpQuotationStatusRejected"
        Me.tpQuotationStatusRejected.Location = New System.Drawing.Point(0, 0)
        Me.tpQuotationStatusRejected.Name = "tpQuotationStatusRejected"
        Me.tpQuotationStatusRejected.Size = New System.Drawing.Size(0, 0)
        Me.tpQuotationStatusRejected.TabStop = True
        '
        'tpQuotationStatusAccepted
        '
        Me.tpQuotationStatusAccepted.Key = "tpQuotationStatusAccepted"
        Me.tpQuotationStatusAccepted.Location = New System.Drawing.Point(0, 0)
        Me.tpQuotationStatusAccepted.Name = "tpQuotationStatusAccepted"
        Me.tpQuotationStatusAccepted.Size = New System.Drawing.Size(0, 0)
        Me.tpQuotationStatusAccepted.TabStop = True
        '
        'tpQuotationStatusLost
        '
        Me.tpQuotationStatusLost.Key = "tpQuotationStatusLost"
        Me.tpQuotationStatusLost.Location = New System.Drawing.Point(0, 0)
        Me.tpQuotationStatusLost.Name = "tpQuotationStatusLost"
        Me.tpQuotationStatusLost.Size = New System.Drawing.Size(0, 0)
        Me.tpQuotationStatusLost.TabStop = True
        '
        'tpQuotationStatusOther
        '
        Me.tpQuotationStatusOther.Key = "tpQuotationStatusOther"
        Me.tpQuotationStatusOther.Location = New System.Drawing.Point(0, 0)
        Me.tpQuotationStatusOther.Name = "tpQuotationStatusOther"
        Me.tpQuotationStatusOther.Size = New System.Drawing.Size(0, 0)
        Me.tpQuotationStatusOther.TabStop = True
        '
        'tpAccessProfiles
        '
        Me.tpAccessProfiles.Key = "tpAccessProfiles"
        Me.tpAccessProfiles.Location = New System.Drawing.Point(0, 0)
        Me.tpAccessProfiles.Name = "tpAccessProfiles"
        Me.tpAccessProfiles.Size = New System.Drawing.Size(0, 0)
        Me.tpAccessProfiles.TabStop = True
        '
        'tpProvinces
        '
        Me.tpProvinces.Controls.Add(Me.tpStateRegions)
        Me.tpProvinces.Controls.Add(Me.Panel1)
        Me.tpProvinces.Key = "tpProvinces"
        Me.tpProvinces.Location = New System.Drawing.Point(0, 0)
        Me.tpProvinces.Name = "tpProvinces"
        Me.tpProvinces.Size = New System.Drawing.Size(0, 0)
        Me.tpProvinces.TabStop = True
        '
        'DictionaryEditorForm
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(816, 524)
        Me.Controls.Add(Me.gbForm)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 350)
        Me.Name = "DictionaryEditorForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Customize..."
        CType(Me.tabEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEditor.ResumeLayout(False)
        Me.tpAccountDetailFields.ResumeLayout(False)
        Me.tpAccountOptionFields.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.gbForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbForm.ResumeLayout(False)
        Me.gbForm.PerformLayout()
        Me.tpAccountTypes1.ResumeLayout(False)
        Me.tpAccountTypes2.ResumeLayout(False)
        Me.tpContactDetailFields.ResumeLayout(False)
        Me.tpContactTypes1.ResumeLayout(False)
        Me.tpContactTypes2.ResumeLayout(False)
        Me.tpOpportunityDetailFields.ResumeLayout(False)
        Me.tpOpportunityOptionFields.ResumeLayout(False)
        Me.tpProducts.ResumeLayout(False)
        Me.tpSalesStages.ResumeLayout(False)
        Me.tpLeadSources.ResumeLayout(False)
        Me.tpDecisionRoles.ResumeLayout(False)
        Me.tpActivityTypes.ResumeLayout(False)
        Me.tpActionPlans.ResumeLayout(False)
        Me.tpTeams.ResumeLayout(False)
        Me.tpUsers.ResumeLayout(False)
        Me.tpAccountTabs.ResumeLayout(False)
        Me.tpContactTabs.ResumeLayout(False)
        Me.tpOpportunityTabs.ResumeLayout(False)
        Me.tpQuotationTerms.ResumeLayout(False)
        Me.tpQuotationDetailFields.ResumeLayout(False)
        Me.tpProvinces.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabEditor As Janus.Windows.UI.Tab.UITab
    Friend WithEvents tvwNavigate As System.Windows.Forms.TreeView
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents gbForm As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents btnSave As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents AccountOptionFieldsEditorControl1 As WellaBex.Application.AccountOptionFieldsEditorControl
    Friend WithEvents AccountDetailFieldsEditorControl1 As WellaBex.Application.AccountDetailFieldsEditorControl
    Friend WithEvents tpOpportunityOptionFields As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpOpportunityDetailFields As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents ContactDetailFieldsEditorControl1 As WellaBex.Application.ContactDetailFieldsEditorControl
    Friend WithEvents OpportunityOptionFieldsEditorControl1 As WellaBex.Application.OpportunityOptionFieldsEditorControl
    Friend WithEvents OpportunityDetailFieldsEditorControl1 As WellaBex.Application.OpportunityDetailFieldsEditorControl
    Friend WithEvents AccountTypes1EditorControl1 As WellaBex.Application.AccountTypes1EditorControl
    Friend WithEvents AccountTypes2EditorControl1 As WellaBex.Application.AccountTypes2EditorControl
    Friend WithEvents tpAccountDetailFields As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents ContactTypes1EditorControl1 As WellaBex.Application.ContactTypes1EditorControl
    Friend WithEvents ContactTypes2EditorControl1 As WellaBex.Application.ContactTypes2EditorControl
    Friend WithEvents tpProducts As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpSalesStages As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpLeadSources As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpDecisionRoles As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpActivityTypes As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpActionPlans As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpTeams As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents ProductItemsEditorControl1 As WellaBex.Application.ProductItemsEditorControl
    Friend WithEvents LeadSourceItemsEditorControl1 As WellaBex.Application.NamedObjectsEditorControl
    Friend WithEvents ActivityTypeItemsEditorControl1 As WellaBex.Application.ActivityTypeItemsEditorControl
    Friend WithEvents DecisionRoleSimpleItemsEditorControl1 As WellaBex.Application.DecisionRoleSimpleItemsEditorControl
    Friend WithEvents UserTeamSimpleItemsEditorControl1 As WellaBex.Application.UserTeamSimpleItemsEditorControl
    Friend WithEvents SalesStageItemsEditorControl1 As WellaBex.Application.SalesStageItemsEditorControl
    Friend WithEvents ActionPlanTypeItemsEditorControl1 As WellaBex.Application.ActionPlanTypeItemsEditorControl
    Friend WithEvents tpUsers As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents UsersEditorControl1 As WellaBex.Application.UsersEditorControl
    Friend WithEvents tpAccountTabs As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpContactTabs As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpOpportunityTabs As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents AccountTabsEditorControl1 As WellaBex.Application.AccountTabsEditorControl
    Friend WithEvents ContactTabsEditorControl1 As WellaBex.Application.ContactTabsEditorControl
    Friend WithEvents OpportunityTabsEditorControl1 As WellaBex.Application.OpportunityTabsEditorControl
    Friend WithEvents tpQuotationTerms As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents TermSimpleItemsEditorControl1 As WellaBex.Application.TermSimpleItemsEditorControl
    Friend WithEvents tpQuotationDetailFields As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents QuotationDetailFieldsEditorControl1 As WellaBex.Application.QuotationDetailFieldsEditorControl
    Friend WithEvents tpAccountOptionFields As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpAccountTypes1 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpAccountTypes2 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpContactTypes1 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpContactTypes2 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpContactOptionFields As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpContactDetailFields As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents btnRecreateCache As Janus.Windows.EditControls.UIButton
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents tpAccountRelTypes As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpContactRelTypes As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpOppRelTypes As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpRegions As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpOptions As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpSalesDetailFields As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpSalesStatus As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpTimeZones As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpQuotationStatusActive As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpQuotationStatusRejected As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpQuotationStatusAccepted As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpQuotationStatusLost As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpQuotationStatusOther As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpAccessProfiles As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpProvinces As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents tpStateRegions As WellaBex.Application.NamedObjectsEditorControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tpStateCountry As WellaBex.Application.CountryComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
