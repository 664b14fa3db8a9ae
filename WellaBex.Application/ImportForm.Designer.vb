Partial Class ImportForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim activityTaskLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim quotationLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim saleLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim opportunityLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim caseLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim campaignLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim contactLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim accountLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim UiComboBoxItem1 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UiComboBoxItem2 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UiComboBoxItem3 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UiComboBoxItem4 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("MS Outlook Contacts folder")
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("MS Excel Workbook file (*.xls*)")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("MS Access Database file (*.mdb)")
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("dBase Database file (*.dbf)")
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("MS Sql Server or Sql Database file (*.mdb)")
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ACT! 2000 / 6.0 Contact Manager for Windows")
        Me.bgContactsWorker = New System.ComponentModel.BackgroundWorker()
        Me.bgAccountsWorker = New System.ComponentModel.BackgroundWorker()
        Me.gbBackground = New Janus.Windows.EditControls.UIGroupBox()
        Me.wizard1 = New Wizard()
        Me.excelPage = New WizardPage()
        Me.numImportNotes = New System.Windows.Forms.NumericUpDown()
        Me.chkImportSales = New Janus.Windows.EditControls.UICheckBox()
        Me.chkImportQuotations = New Janus.Windows.EditControls.UICheckBox()
        Me.chkOverwriteExistingRecords = New Janus.Windows.EditControls.UICheckBox()
        Me.chkImportNotes = New Janus.Windows.EditControls.UICheckBox()
        Me.chkImportAdvancedFields = New Janus.Windows.EditControls.UICheckBox()
        Me.UiCheckBox1 = New Janus.Windows.EditControls.UICheckBox()
        Me.chkSkipRowsOnNoContactMatch = New Janus.Windows.EditControls.UICheckBox()
        Me.chkImportCases = New Janus.Windows.EditControls.UICheckBox()
        Me.chkImportCampaigns = New Janus.Windows.EditControls.UICheckBox()
        Me.chkImportActivities = New Janus.Windows.EditControls.UICheckBox()
        Me.chkImportOpportunities = New Janus.Windows.EditControls.UICheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtExcelFileName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.btnBrowseExcel = New Janus.Windows.EditControls.UIButton()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.sqlFilePage = New WizardPage()
        Me.SqlDatabaseFileConnectionControl1 = New WellaBex.Application.SQLDatabaseFileConnectionControl()
        Me.pictureBox3 = New System.Windows.Forms.PictureBox()
        Me.actPage = New WizardPage()
        Me.chkActActivities = New Janus.Windows.EditControls.UICheckBox()
        Me.chkActNotes = New Janus.Windows.EditControls.UICheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtActDbFolderName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.btnActDbFolder = New Janus.Windows.EditControls.UIButton()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.accessPage = New WizardPage()
        Me.AccessFileConnectionControl1 = New WellaBex.Application.AccessFileConnectionControl()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.dbfPage = New WizardPage()
        Me.DbfFileConnectionControl1 = New WellaBex.Application.DbfFileConnectionControl()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.accountMappingPage = New WizardPage()
        Me.lblAccountUniqueKey = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbAccountUniqueKey = New Janus.Windows.EditControls.UIComboBox()
        Me.cmbAccountMappingTable = New Janus.Windows.EditControls.UIComboBox()
        Me.gridAccountMapping = New WellaBex.WinControls.SafeGridEX()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.contactMappingPage = New WizardPage()
        Me.lblContactUniqueKey = New System.Windows.Forms.Label()
        Me.cmbContactUniqueKey = New Janus.Windows.EditControls.UIComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbContactMappingTable = New Janus.Windows.EditControls.UIComboBox()
        Me.gridContactMapping = New WellaBex.WinControls.SafeGridEX()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.opportunityMappingPage = New WizardPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbOpportunityMappingTable = New Janus.Windows.EditControls.UIComboBox()
        Me.gridOpportunityMapping = New WellaBex.WinControls.SafeGridEX()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.sqlServerPage = New WizardPage()
        Me.pictureBox2 = New System.Windows.Forms.PictureBox()
        Me.SqlServerConnectionControl1 = New WellaBex.Application.SQLServerConnectionControl()
        Me.sqlSelectPage = New WizardPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rdbSqlFile = New Janus.Windows.EditControls.UIRadioButton()
        Me.rdbSqlServer = New Janus.Windows.EditControls.UIRadioButton()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.startPage = New WizardPage()
        Me.lvImportType = New System.Windows.Forms.ListView()
        Me.columnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.label1 = New System.Windows.Forms.Label()
        Me.groupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.pictureBox1 = New System.Windows.Forms.PictureBox()
        Me.finishPage = New WizardPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gbFinishBackground = New Janus.Windows.EditControls.UIGroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.caseProgressPage = New WizardPage()
        Me.gridCasesResult = New WellaBex.WinControls.SafeGridEX()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.pbCasesProgress = New System.Windows.Forms.ProgressBar()
        Me.lblCasesResult = New System.Windows.Forms.Label()
        Me.campaignProgressPage = New WizardPage()
        Me.gridCampaignResult = New WellaBex.WinControls.SafeGridEX()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.pbCampaignProgress = New System.Windows.Forms.ProgressBar()
        Me.lblCampaignsResult = New System.Windows.Forms.Label()
        Me.salesProgressPage = New WizardPage()
        Me.gridSalesResult = New WellaBex.WinControls.SafeGridEX()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.pbSaleProgress = New System.Windows.Forms.ProgressBar()
        Me.lblSalesResult = New System.Windows.Forms.Label()
        Me.activityProgressPage = New WizardPage()
        Me.gridActivitiesResult = New WellaBex.WinControls.SafeGridEX()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.pbActivitiesProgress = New System.Windows.Forms.ProgressBar()
        Me.lblActivitiesResult = New System.Windows.Forms.Label()
        Me.quotationProgressPage = New WizardPage()
        Me.gridQuotationsResult = New WellaBex.WinControls.SafeGridEX()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.pbQuotationProgress = New System.Windows.Forms.ProgressBar()
        Me.lblQuotationsResult = New System.Windows.Forms.Label()
        Me.opportunityProgressPage = New WizardPage()
        Me.gridOpportunitiesResult = New WellaBex.WinControls.SafeGridEX()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.pbOpportunitiesProgress = New System.Windows.Forms.ProgressBar()
        Me.lblOpportunitiesResult = New System.Windows.Forms.Label()
        Me.contactProgressPage = New WizardPage()
        Me.gridContactsResult = New WellaBex.WinControls.SafeGridEX()
        Me.lblContactsProgress = New System.Windows.Forms.Label()
        Me.pbContactsProgress = New System.Windows.Forms.ProgressBar()
        Me.lblContactsResult = New System.Windows.Forms.Label()
        Me.accountProgressPage = New WizardPage()
        Me.gridAccountsResult = New WellaBex.WinControls.SafeGridEX()
        Me.lblAccountsProgress = New System.Windows.Forms.Label()
        Me.pbAccountsProgress = New System.Windows.Forms.ProgressBar()
        Me.lblAccountsResult = New System.Windows.Forms.Label()
        Me.caseMappingPage = New WizardPage()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cmbCaseMappingTable = New Janus.Windows.EditControls.UIComboBox()
        Me.gridCasesMapping = New WellaBex.WinControls.SafeGridEX()
        Me.PictureBox17 = New System.Windows.Forms.PictureBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.campaignMappingPage = New WizardPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmbCampaignMappingTable = New Janus.Windows.EditControls.UIComboBox()
        Me.gridCampaignsMapping = New WellaBex.WinControls.SafeGridEX()
        Me.PictureBox16 = New System.Windows.Forms.PictureBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.salesMappingPage = New WizardPage()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblSaleUniqueKey = New System.Windows.Forms.Label()
        Me.cmbSaleUniqueConstraint = New Janus.Windows.EditControls.UIComboBox()
        Me.cmbSaleUniqueKey = New Janus.Windows.EditControls.UIComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cmbSaleMappingTable = New Janus.Windows.EditControls.UIComboBox()
        Me.gridSaleMapping = New WellaBex.WinControls.SafeGridEX()
        Me.PictureBox15 = New System.Windows.Forms.PictureBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.activityMappingPage = New WizardPage()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmbActivityMappingTable = New Janus.Windows.EditControls.UIComboBox()
        Me.gridActivityMapping = New WellaBex.WinControls.SafeGridEX()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.quotationMappingPage = New WizardPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cmbQuotationMappingTable = New Janus.Windows.EditControls.UIComboBox()
        Me.gridQuotationMapping = New WellaBex.WinControls.SafeGridEX()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.bgOpportunitiesWorker = New System.ComponentModel.BackgroundWorker()
        Me.bgActivitiesWorker = New System.ComponentModel.BackgroundWorker()
        Me.bgQuotationsWorker = New System.ComponentModel.BackgroundWorker()
        Me.bgSalesWorker = New System.ComponentModel.BackgroundWorker()
        Me.bgCampaignsWorker = New System.ComponentModel.BackgroundWorker()
        Me.bgCasesWorker = New System.ComponentModel.BackgroundWorker()
        Me.OpenFileDialogExcel = New System.Windows.Forms.OpenFileDialog()
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBackground.SuspendLayout()
        Me.wizard1.SuspendLayout()
        Me.excelPage.SuspendLayout()
        CType(Me.numImportNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sqlFilePage.SuspendLayout()
        CType(Me.pictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.actPage.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.accessPage.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dbfPage.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.accountMappingPage.SuspendLayout()
        CType(Me.gridAccountMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contactMappingPage.SuspendLayout()
        CType(Me.gridContactMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.opportunityMappingPage.SuspendLayout()
        CType(Me.gridOpportunityMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sqlServerPage.SuspendLayout()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sqlSelectPage.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.startPage.SuspendLayout()
        CType(Me.groupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox1.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.finishPage.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.gbFinishBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFinishBackground.SuspendLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.caseProgressPage.SuspendLayout()
        CType(Me.gridCasesResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.campaignProgressPage.SuspendLayout()
        CType(Me.gridCampaignResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.salesProgressPage.SuspendLayout()
        CType(Me.gridSalesResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.activityProgressPage.SuspendLayout()
        CType(Me.gridActivitiesResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.quotationProgressPage.SuspendLayout()
        CType(Me.gridQuotationsResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.opportunityProgressPage.SuspendLayout()
        CType(Me.gridOpportunitiesResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contactProgressPage.SuspendLayout()
        CType(Me.gridContactsResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.accountProgressPage.SuspendLayout()
        CType(Me.gridAccountsResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.caseMappingPage.SuspendLayout()
        CType(Me.gridCasesMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.campaignMappingPage.SuspendLayout()
        CType(Me.gridCampaignsMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.salesMappingPage.SuspendLayout()
        CType(Me.gridSaleMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.activityMappingPage.SuspendLayout()
        CType(Me.gridActivityMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.quotationMappingPage.SuspendLayout()
        CType(Me.gridQuotationMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bgContactsWorker
        '
        Me.bgContactsWorker.WorkerReportsProgress = True
        Me.bgContactsWorker.WorkerSupportsCancellation = True
        '
        'bgAccountsWorker
        '
        Me.bgAccountsWorker.WorkerReportsProgress = True
        Me.bgAccountsWorker.WorkerSupportsCancellation = True
        '
        'gbBackground
        '
        Me.gbBackground.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.ControlContainer
        Me.gbBackground.Controls.Add(Me.wizard1)
        Me.gbBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbBackground.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbBackground.Location = New System.Drawing.Point(0, 0)
        Me.gbBackground.Name = "gbBackground"
        Me.gbBackground.Size = New System.Drawing.Size(445, 309)
        Me.gbBackground.TabIndex = 1
        Me.gbBackground.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'wizard1
        '
        Me.wizard1.BackColor = System.Drawing.Color.Transparent
        Me.wizard1.ButtonsVisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        Me.wizard1.Controls.Add(Me.startPage)
        Me.wizard1.Controls.Add(Me.finishPage)
        Me.wizard1.Controls.Add(Me.caseProgressPage)
        Me.wizard1.Controls.Add(Me.campaignProgressPage)
        Me.wizard1.Controls.Add(Me.salesProgressPage)
        Me.wizard1.Controls.Add(Me.activityProgressPage)
        Me.wizard1.Controls.Add(Me.quotationProgressPage)
        Me.wizard1.Controls.Add(Me.opportunityProgressPage)
        Me.wizard1.Controls.Add(Me.contactProgressPage)
        Me.wizard1.Controls.Add(Me.accountProgressPage)
        Me.wizard1.Controls.Add(Me.caseMappingPage)
        Me.wizard1.Controls.Add(Me.campaignMappingPage)
        Me.wizard1.Controls.Add(Me.salesMappingPage)
        Me.wizard1.Controls.Add(Me.activityMappingPage)
        Me.wizard1.Controls.Add(Me.quotationMappingPage)
        Me.wizard1.Controls.Add(Me.opportunityMappingPage)
        Me.wizard1.Controls.Add(Me.contactMappingPage)
        Me.wizard1.Controls.Add(Me.accountMappingPage)
        Me.wizard1.Controls.Add(Me.dbfPage)
        Me.wizard1.Controls.Add(Me.accessPage)
        Me.wizard1.Controls.Add(Me.actPage)
        Me.wizard1.Controls.Add(Me.excelPage)
        Me.wizard1.Controls.Add(Me.sqlFilePage)
        Me.wizard1.Controls.Add(Me.sqlServerPage)
        Me.wizard1.Controls.Add(Me.sqlSelectPage)
        Me.wizard1.HeaderImage = Nothing
        Me.wizard1.Location = New System.Drawing.Point(0, 0)
        Me.wizard1.Name = "wizard1"
        Me.wizard1.Pages.AddRange(New WizardPage() {Me.startPage, Me.sqlSelectPage, Me.sqlServerPage, Me.sqlFilePage, Me.excelPage, Me.actPage, Me.accessPage, Me.dbfPage, Me.accountMappingPage, Me.contactMappingPage, Me.opportunityMappingPage, Me.quotationMappingPage, Me.activityMappingPage, Me.salesMappingPage, Me.campaignMappingPage, Me.caseMappingPage, Me.accountProgressPage, Me.contactProgressPage, Me.opportunityProgressPage, Me.quotationProgressPage, Me.activityProgressPage, Me.salesProgressPage, Me.campaignProgressPage, Me.caseProgressPage, Me.finishPage})
        Me.wizard1.Size = New System.Drawing.Size(445, 309)
        Me.wizard1.TabIndex = 0
        Me.wizard1.WelcomeImage = Nothing
        '
        'excelPage
        '
        Me.excelPage.Controls.Add(Me.numImportNotes)
        Me.excelPage.Controls.Add(Me.chkImportSales)
        Me.excelPage.Controls.Add(Me.chkImportQuotations)
        Me.excelPage.Controls.Add(Me.chkOverwriteExistingRecords)
        Me.excelPage.Controls.Add(Me.chkImportNotes)
        Me.excelPage.Controls.Add(Me.chkImportAdvancedFields)
        Me.excelPage.Controls.Add(Me.UiCheckBox1)
        Me.excelPage.Controls.Add(Me.chkSkipRowsOnNoContactMatch)
        Me.excelPage.Controls.Add(Me.chkImportCases)
        Me.excelPage.Controls.Add(Me.chkImportCampaigns)
        Me.excelPage.Controls.Add(Me.chkImportActivities)
        Me.excelPage.Controls.Add(Me.chkImportOpportunities)
        Me.excelPage.Controls.Add(Me.Label2)
        Me.excelPage.Controls.Add(Me.txtExcelFileName)
        Me.excelPage.Controls.Add(Me.btnBrowseExcel)
        Me.excelPage.Controls.Add(Me.PictureBox5)
        Me.excelPage.Location = New System.Drawing.Point(0, 0)
        Me.excelPage.Name = "excelPage"
        Me.excelPage.PageHeaderImage = Nothing
        Me.excelPage.Size = New System.Drawing.Size(428, 208)
        Me.excelPage.Style = WizardPageStyle.[Custom]
        Me.excelPage.TabIndex = 0
        Me.excelPage.Title = ""
        '
        'numImportNotes
        '
        Me.numImportNotes.Enabled = False
        Me.numImportNotes.Location = New System.Drawing.Point(309, 213)
        Me.numImportNotes.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numImportNotes.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numImportNotes.Name = "numImportNotes"
        Me.numImportNotes.Size = New System.Drawing.Size(43, 21)
        Me.numImportNotes.TabIndex = 12
        Me.numImportNotes.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'chkImportSales
        '
        Me.chkImportSales.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkImportSales.BackColor = System.Drawing.Color.Transparent
        Me.chkImportSales.Location = New System.Drawing.Point(158, 101)
        Me.chkImportSales.Name = "chkImportSales"
        Me.chkImportSales.Size = New System.Drawing.Size(107, 18)
        Me.chkImportSales.TabIndex = 5
        Me.chkImportSales.Text = "Import Sales"
        Me.chkImportSales.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkImportQuotations
        '
        Me.chkImportQuotations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkImportQuotations.BackColor = System.Drawing.Color.Transparent
        Me.chkImportQuotations.Location = New System.Drawing.Point(158, 77)
        Me.chkImportQuotations.Name = "chkImportQuotations"
        Me.chkImportQuotations.Size = New System.Drawing.Size(107, 18)
        Me.chkImportQuotations.TabIndex = 4
        Me.chkImportQuotations.Text = "Import Quotations"
        Me.chkImportQuotations.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkOverwriteExistingRecords
        '
        Me.chkOverwriteExistingRecords.Location = New System.Drawing.Point(183, 235)
        Me.chkOverwriteExistingRecords.Name = "chkOverwriteExistingRecords"
        Me.chkOverwriteExistingRecords.Size = New System.Drawing.Size(196, 23)
        Me.chkOverwriteExistingRecords.TabIndex = 13
        Me.chkOverwriteExistingRecords.Text = "Overwrite existing records"
        Me.chkOverwriteExistingRecords.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkImportNotes
        '
        Me.chkImportNotes.Location = New System.Drawing.Point(183, 209)
        Me.chkImportNotes.Name = "chkImportNotes"
        Me.chkImportNotes.Size = New System.Drawing.Size(120, 23)
        Me.chkImportNotes.TabIndex = 11
        Me.chkImportNotes.Text = "Import notes, up to"
        Me.chkImportNotes.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkImportAdvancedFields
        '
        Me.chkImportAdvancedFields.Location = New System.Drawing.Point(183, 186)
        Me.chkImportAdvancedFields.Name = "chkImportAdvancedFields"
        Me.chkImportAdvancedFields.Size = New System.Drawing.Size(196, 23)
        Me.chkImportAdvancedFields.TabIndex = 10
        Me.chkImportAdvancedFields.Text = "Import advanced fields as well"
        Me.chkImportAdvancedFields.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'UiCheckBox1
        '
        Me.UiCheckBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiCheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.UiCheckBox1.Checked = My.MySettings.Default.MatchContactsOnNames
        Me.UiCheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UiCheckBox1.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "MatchContactsOnNames", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.UiCheckBox1.Location = New System.Drawing.Point(158, 168)
        Me.UiCheckBox1.Name = "UiCheckBox1"
        Me.UiCheckBox1.Size = New System.Drawing.Size(256, 21)
        Me.UiCheckBox1.TabIndex = 9
        Me.UiCheckBox1.Text = "Match contacts on Names only (no account)"
        Me.UiCheckBox1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkSkipRowsOnNoContactMatch
        '
        Me.chkSkipRowsOnNoContactMatch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSkipRowsOnNoContactMatch.BackColor = System.Drawing.Color.Transparent
        Me.chkSkipRowsOnNoContactMatch.Checked = My.MySettings.Default.ImportSkipRowsOnNoContact
        Me.chkSkipRowsOnNoContactMatch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSkipRowsOnNoContactMatch.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "ImportSkipRowsOnNoContact", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkSkipRowsOnNoContactMatch.Enabled = False
        Me.chkSkipRowsOnNoContactMatch.Location = New System.Drawing.Point(313, 53)
        Me.chkSkipRowsOnNoContactMatch.Name = "chkSkipRowsOnNoContactMatch"
        Me.chkSkipRowsOnNoContactMatch.Size = New System.Drawing.Size(112, 42)
        Me.chkSkipRowsOnNoContactMatch.TabIndex = 7
        Me.chkSkipRowsOnNoContactMatch.Text = "Skip rows when no Contact match"
        Me.chkSkipRowsOnNoContactMatch.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkImportCases
        '
        Me.chkImportCases.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkImportCases.BackColor = System.Drawing.Color.Transparent
        Me.chkImportCases.Location = New System.Drawing.Point(313, 125)
        Me.chkImportCases.Name = "chkImportCases"
        Me.chkImportCases.Size = New System.Drawing.Size(107, 18)
        Me.chkImportCases.TabIndex = 6
        Me.chkImportCases.Text = "Import Cases"
        Me.chkImportCases.Visible = False
        Me.chkImportCases.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkImportCampaigns
        '
        Me.chkImportCampaigns.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkImportCampaigns.BackColor = System.Drawing.Color.Transparent
        Me.chkImportCampaigns.Location = New System.Drawing.Point(158, 125)
        Me.chkImportCampaigns.Name = "chkImportCampaigns"
        Me.chkImportCampaigns.Size = New System.Drawing.Size(107, 18)
        Me.chkImportCampaigns.TabIndex = 6
        Me.chkImportCampaigns.Text = "Import Campaigns"
        Me.chkImportCampaigns.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkImportActivities
        '
        Me.chkImportActivities.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkImportActivities.BackColor = System.Drawing.Color.Transparent
        Me.chkImportActivities.Location = New System.Drawing.Point(313, 101)
        Me.chkImportActivities.Name = "chkImportActivities"
        Me.chkImportActivities.Size = New System.Drawing.Size(107, 18)
        Me.chkImportActivities.TabIndex = 8
        Me.chkImportActivities.Text = "Import Activities"
        Me.chkImportActivities.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkImportOpportunities
        '
        Me.chkImportOpportunities.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkImportOpportunities.BackColor = System.Drawing.Color.Transparent
        Me.chkImportOpportunities.Location = New System.Drawing.Point(158, 55)
        Me.chkImportOpportunities.Name = "chkImportOpportunities"
        Me.chkImportOpportunities.Size = New System.Drawing.Size(107, 18)
        Me.chkImportOpportunities.TabIndex = 3
        Me.chkImportOpportunities.Text = "Import Opportunities"
        Me.chkImportOpportunities.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(151, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Select Excel file:"
        '
        'txtExcelFileName
        '
        Me.txtExcelFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExcelFileName.Location = New System.Drawing.Point(154, 29)
        Me.txtExcelFileName.Name = "txtExcelFileName"
        Me.txtExcelFileName.ReadOnly = True
        Me.txtExcelFileName.Size = New System.Drawing.Size(148, 21)
        Me.txtExcelFileName.TabIndex = 1
        '
        'btnBrowseExcel
        '
        Me.btnBrowseExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseExcel.Location = New System.Drawing.Point(310, 28)
        Me.btnBrowseExcel.Name = "btnBrowseExcel"
        Me.btnBrowseExcel.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseExcel.TabIndex = 2
        Me.btnBrowseExcel.Text = "Browse"
        '
        'PictureBox5
        '
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox5.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox5.TabIndex = 1
        Me.PictureBox5.TabStop = False
        '
        'sqlFilePage
        '
        Me.sqlFilePage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.sqlFilePage.Controls.Add(Me.SqlDatabaseFileConnectionControl1)
        Me.sqlFilePage.Controls.Add(Me.pictureBox3)
        Me.sqlFilePage.Location = New System.Drawing.Point(0, 0)
        Me.sqlFilePage.Name = "sqlFilePage"
        Me.sqlFilePage.PageHeaderImage = Nothing
        Me.sqlFilePage.Size = New System.Drawing.Size(428, 208)
        Me.sqlFilePage.Style = WizardPageStyle.[Custom]
        Me.sqlFilePage.TabIndex = 12
        Me.sqlFilePage.Title = ""
        '
        'SqlDatabaseFileConnectionControl1
        '
        Me.SqlDatabaseFileConnectionControl1.Location = New System.Drawing.Point(150, 12)
        Me.SqlDatabaseFileConnectionControl1.Name = "SqlDatabaseFileConnectionControl1"
        Me.SqlDatabaseFileConnectionControl1.Size = New System.Drawing.Size(283, 229)
        Me.SqlDatabaseFileConnectionControl1.TabIndex = 2
        '
        'pictureBox3
        '
        Me.pictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox3.Location = New System.Drawing.Point(12, 12)
        Me.pictureBox3.Name = "pictureBox3"
        Me.pictureBox3.Size = New System.Drawing.Size(129, 229)
        Me.pictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBox3.TabIndex = 1
        Me.pictureBox3.TabStop = False
        '
        'actPage
        '
        Me.actPage.Controls.Add(Me.chkActActivities)
        Me.actPage.Controls.Add(Me.chkActNotes)
        Me.actPage.Controls.Add(Me.Label10)
        Me.actPage.Controls.Add(Me.txtActDbFolderName)
        Me.actPage.Controls.Add(Me.btnActDbFolder)
        Me.actPage.Controls.Add(Me.PictureBox11)
        Me.actPage.Location = New System.Drawing.Point(0, 0)
        Me.actPage.Name = "actPage"
        Me.actPage.PageHeaderImage = Nothing
        Me.actPage.Size = New System.Drawing.Size(428, 208)
        Me.actPage.Style = WizardPageStyle.[Custom]
        Me.actPage.TabIndex = 22
        Me.actPage.Title = ""
        '
        'chkActActivities
        '
        Me.chkActActivities.Checked = True
        Me.chkActActivities.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActActivities.Location = New System.Drawing.Point(154, 86)
        Me.chkActActivities.Name = "chkActActivities"
        Me.chkActActivities.Size = New System.Drawing.Size(273, 23)
        Me.chkActActivities.TabIndex = 8
        Me.chkActActivities.Text = "Import Activities from ACT! database"
        '
        'chkActNotes
        '
        Me.chkActNotes.Checked = True
        Me.chkActNotes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActNotes.Location = New System.Drawing.Point(154, 57)
        Me.chkActNotes.Name = "chkActNotes"
        Me.chkActNotes.Size = New System.Drawing.Size(273, 23)
        Me.chkActNotes.TabIndex = 7
        Me.chkActNotes.Text = "Import Notes from ACT! database"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(151, 12)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(147, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Select ACT! Database folder:"
        '
        'txtActDbFolderName
        '
        Me.txtActDbFolderName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtActDbFolderName.Location = New System.Drawing.Point(154, 29)
        Me.txtActDbFolderName.Name = "txtActDbFolderName"
        Me.txtActDbFolderName.ReadOnly = True
        Me.txtActDbFolderName.Size = New System.Drawing.Size(148, 21)
        Me.txtActDbFolderName.TabIndex = 5
        '
        'btnActDbFolder
        '
        Me.btnActDbFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnActDbFolder.Location = New System.Drawing.Point(310, 28)
        Me.btnActDbFolder.Name = "btnActDbFolder"
        Me.btnActDbFolder.Size = New System.Drawing.Size(75, 23)
        Me.btnActDbFolder.TabIndex = 6
        Me.btnActDbFolder.Text = "Browse"
        '
        'PictureBox11
        '
        Me.PictureBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox11.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox11.TabIndex = 4
        Me.PictureBox11.TabStop = False
        '
        'accessPage
        '
        Me.accessPage.Controls.Add(Me.AccessFileConnectionControl1)
        Me.accessPage.Controls.Add(Me.PictureBox6)
        Me.accessPage.Location = New System.Drawing.Point(0, 0)
        Me.accessPage.Name = "accessPage"
        Me.accessPage.PageHeaderImage = Nothing
        Me.accessPage.Size = New System.Drawing.Size(428, 208)
        Me.accessPage.Style = WizardPageStyle.[Custom]
        Me.accessPage.TabIndex = 15
        Me.accessPage.Title = ""
        '
        'AccessFileConnectionControl1
        '
        Me.AccessFileConnectionControl1.Location = New System.Drawing.Point(150, 12)
        Me.AccessFileConnectionControl1.Name = "AccessFileConnectionControl1"
        Me.AccessFileConnectionControl1.Size = New System.Drawing.Size(284, 229)
        Me.AccessFileConnectionControl1.TabIndex = 2
        '
        'PictureBox6
        '
        Me.PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox6.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox6.TabIndex = 1
        Me.PictureBox6.TabStop = False
        '
        'dbfPage
        '
        Me.dbfPage.Controls.Add(Me.DbfFileConnectionControl1)
        Me.dbfPage.Controls.Add(Me.PictureBox7)
        Me.dbfPage.Location = New System.Drawing.Point(0, 0)
        Me.dbfPage.Name = "dbfPage"
        Me.dbfPage.PageHeaderImage = Nothing
        Me.dbfPage.Size = New System.Drawing.Size(428, 208)
        Me.dbfPage.Style = WizardPageStyle.[Custom]
        Me.dbfPage.TabIndex = 16
        Me.dbfPage.Title = ""
        '
        'DbfFileConnectionControl1
        '
        Me.DbfFileConnectionControl1.Location = New System.Drawing.Point(150, 12)
        Me.DbfFileConnectionControl1.Name = "DbfFileConnectionControl1"
        Me.DbfFileConnectionControl1.Size = New System.Drawing.Size(284, 229)
        Me.DbfFileConnectionControl1.TabIndex = 3
        '
        'PictureBox7
        '
        Me.PictureBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox7.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox7.TabIndex = 2
        Me.PictureBox7.TabStop = False
        '
        'accountMappingPage
        '
        Me.accountMappingPage.Controls.Add(Me.lblAccountUniqueKey)
        Me.accountMappingPage.Controls.Add(Me.Label5)
        Me.accountMappingPage.Controls.Add(Me.cmbAccountUniqueKey)
        Me.accountMappingPage.Controls.Add(Me.cmbAccountMappingTable)
        Me.accountMappingPage.Controls.Add(Me.gridAccountMapping)
        Me.accountMappingPage.Controls.Add(Me.PictureBox8)
        Me.accountMappingPage.Controls.Add(Me.Label4)
        Me.accountMappingPage.Dock = System.Windows.Forms.DockStyle.Top
        Me.accountMappingPage.Location = New System.Drawing.Point(0, 0)
        Me.accountMappingPage.Name = "accountMappingPage"
        Me.accountMappingPage.PageHeaderImage = Nothing
        Me.accountMappingPage.Size = New System.Drawing.Size(428, 208)
        Me.accountMappingPage.Style = WizardPageStyle.[Custom]
        Me.accountMappingPage.TabIndex = 0
        Me.accountMappingPage.Title = ""
        '
        'lblAccountUniqueKey
        '
        Me.lblAccountUniqueKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAccountUniqueKey.AutoSize = True
        Me.lblAccountUniqueKey.Location = New System.Drawing.Point(181, 177)
        Me.lblAccountUniqueKey.Name = "lblAccountUniqueKey"
        Me.lblAccountUniqueKey.Size = New System.Drawing.Size(64, 13)
        Me.lblAccountUniqueKey.TabIndex = 4
        Me.lblAccountUniqueKey.Text = "Unique key:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(180, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Select Sheet:"
        '
        'cmbAccountUniqueKey
        '
        Me.cmbAccountUniqueKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAccountUniqueKey.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbAccountUniqueKey.Location = New System.Drawing.Point(258, 172)
        Me.cmbAccountUniqueKey.Name = "cmbAccountUniqueKey"
        Me.cmbAccountUniqueKey.SelectInDataSource = True
        Me.cmbAccountUniqueKey.Size = New System.Drawing.Size(158, 21)
        Me.cmbAccountUniqueKey.TabIndex = 5
        '
        'cmbAccountMappingTable
        '
        Me.cmbAccountMappingTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAccountMappingTable.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbAccountMappingTable.Location = New System.Drawing.Point(254, 12)
        Me.cmbAccountMappingTable.Name = "cmbAccountMappingTable"
        Me.cmbAccountMappingTable.SelectInDataSource = True
        Me.cmbAccountMappingTable.Size = New System.Drawing.Size(162, 21)
        Me.cmbAccountMappingTable.TabIndex = 1
        '
        'gridAccountMapping
        '
        Me.gridAccountMapping.AllowCardSizing = False
        Me.gridAccountMapping.AllowColumnDrag = False
        Me.gridAccountMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridAccountMapping.ColumnAutoResize = True
        Me.gridAccountMapping.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.gridAccountMapping.GroupByBoxVisible = False
        Me.gridAccountMapping.Location = New System.Drawing.Point(182, 55)
        Me.gridAccountMapping.Name = "gridAccountMapping"
        Me.gridAccountMapping.Size = New System.Drawing.Size(234, 116)
        Me.gridAccountMapping.TabIndex = 3
        '
        'PictureBox8
        '
        Me.PictureBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox8.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox8.TabIndex = 3
        Me.PictureBox8.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(181, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(122, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Account Mapping Table:"
        '
        'contactMappingPage
        '
        Me.contactMappingPage.Controls.Add(Me.lblContactUniqueKey)
        Me.contactMappingPage.Controls.Add(Me.cmbContactUniqueKey)
        Me.contactMappingPage.Controls.Add(Me.Label6)
        Me.contactMappingPage.Controls.Add(Me.cmbContactMappingTable)
        Me.contactMappingPage.Controls.Add(Me.gridContactMapping)
        Me.contactMappingPage.Controls.Add(Me.PictureBox9)
        Me.contactMappingPage.Controls.Add(Me.Label7)
        Me.contactMappingPage.Dock = System.Windows.Forms.DockStyle.Top
        Me.contactMappingPage.Location = New System.Drawing.Point(0, 0)
        Me.contactMappingPage.Name = "contactMappingPage"
        Me.contactMappingPage.PageHeaderImage = Nothing
        Me.contactMappingPage.Size = New System.Drawing.Size(428, 208)
        Me.contactMappingPage.Style = WizardPageStyle.[Custom]
        Me.contactMappingPage.TabIndex = 0
        Me.contactMappingPage.Title = ""
        '
        'lblContactUniqueKey
        '
        Me.lblContactUniqueKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblContactUniqueKey.AutoSize = True
        Me.lblContactUniqueKey.Location = New System.Drawing.Point(181, 177)
        Me.lblContactUniqueKey.Name = "lblContactUniqueKey"
        Me.lblContactUniqueKey.Size = New System.Drawing.Size(64, 13)
        Me.lblContactUniqueKey.TabIndex = 4
        Me.lblContactUniqueKey.Text = "Unique key:"
        '
        'cmbContactUniqueKey
        '
        Me.cmbContactUniqueKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbContactUniqueKey.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbContactUniqueKey.Location = New System.Drawing.Point(258, 172)
        Me.cmbContactUniqueKey.Name = "cmbContactUniqueKey"
        Me.cmbContactUniqueKey.SelectInDataSource = True
        Me.cmbContactUniqueKey.Size = New System.Drawing.Size(158, 21)
        Me.cmbContactUniqueKey.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(180, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Select Sheet:"
        '
        'cmbContactMappingTable
        '
        Me.cmbContactMappingTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbContactMappingTable.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbContactMappingTable.Location = New System.Drawing.Point(254, 12)
        Me.cmbContactMappingTable.Name = "cmbContactMappingTable"
        Me.cmbContactMappingTable.SelectInDataSource = True
        Me.cmbContactMappingTable.Size = New System.Drawing.Size(162, 21)
        Me.cmbContactMappingTable.TabIndex = 1
        '
        'gridContactMapping
        '
        Me.gridContactMapping.AllowCardSizing = False
        Me.gridContactMapping.AllowColumnDrag = False
        Me.gridContactMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridContactMapping.ColumnAutoResize = True
        Me.gridContactMapping.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gridContactMapping.GroupByBoxVisible = False
        Me.gridContactMapping.Location = New System.Drawing.Point(182, 55)
        Me.gridContactMapping.Name = "gridContactMapping"
        Me.gridContactMapping.Size = New System.Drawing.Size(234, 116)
        Me.gridContactMapping.TabIndex = 3
        '
        'PictureBox9
        '
        Me.PictureBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox9.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox9.TabIndex = 8
        Me.PictureBox9.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(181, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(121, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Contact Mapping Table:"
        '
        'opportunityMappingPage
        '
        Me.opportunityMappingPage.Controls.Add(Me.Label11)
        Me.opportunityMappingPage.Controls.Add(Me.cmbOpportunityMappingTable)
        Me.opportunityMappingPage.Controls.Add(Me.gridOpportunityMapping)
        Me.opportunityMappingPage.Controls.Add(Me.PictureBox12)
        Me.opportunityMappingPage.Controls.Add(Me.Label12)
        Me.opportunityMappingPage.Location = New System.Drawing.Point(0, 0)
        Me.opportunityMappingPage.Name = "opportunityMappingPage"
        Me.opportunityMappingPage.PageHeaderImage = Nothing
        Me.opportunityMappingPage.Size = New System.Drawing.Size(428, 208)
        Me.opportunityMappingPage.Style = WizardPageStyle.[Custom]
        Me.opportunityMappingPage.TabIndex = 23
        Me.opportunityMappingPage.Title = ""
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(180, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(71, 13)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Select Sheet:"
        '
        'cmbOpportunityMappingTable
        '
        Me.cmbOpportunityMappingTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOpportunityMappingTable.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbOpportunityMappingTable.Location = New System.Drawing.Point(254, 12)
        Me.cmbOpportunityMappingTable.Name = "cmbOpportunityMappingTable"
        Me.cmbOpportunityMappingTable.SelectInDataSource = True
        Me.cmbOpportunityMappingTable.Size = New System.Drawing.Size(162, 21)
        Me.cmbOpportunityMappingTable.TabIndex = 10
        '
        'gridOpportunityMapping
        '
        Me.gridOpportunityMapping.AllowCardSizing = False
        Me.gridOpportunityMapping.AllowColumnDrag = False
        Me.gridOpportunityMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridOpportunityMapping.ColumnAutoResize = True
        Me.gridOpportunityMapping.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gridOpportunityMapping.GroupByBoxVisible = False
        Me.gridOpportunityMapping.Location = New System.Drawing.Point(182, 55)
        Me.gridOpportunityMapping.Name = "gridOpportunityMapping"
        Me.gridOpportunityMapping.Size = New System.Drawing.Size(234, 133)
        Me.gridOpportunityMapping.TabIndex = 12
        '
        'PictureBox12
        '
        Me.PictureBox12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox12.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox12.TabIndex = 13
        Me.PictureBox12.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(181, 39)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(141, 13)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Opportunity Mapping Table:"
        '
        'sqlServerPage
        '
        Me.sqlServerPage.Controls.Add(Me.pictureBox2)
        Me.sqlServerPage.Controls.Add(Me.SqlServerConnectionControl1)
        Me.sqlServerPage.Location = New System.Drawing.Point(0, 0)
        Me.sqlServerPage.Name = "sqlServerPage"
        Me.sqlServerPage.PageHeaderImage = Nothing
        Me.sqlServerPage.Size = New System.Drawing.Size(428, 208)
        Me.sqlServerPage.Style = WizardPageStyle.[Custom]
        Me.sqlServerPage.TabIndex = 11
        Me.sqlServerPage.Title = ""
        '
        'pictureBox2
        '
        Me.pictureBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox2.Location = New System.Drawing.Point(12, 12)
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Size = New System.Drawing.Size(129, 88)
        Me.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictureBox2.TabIndex = 1
        Me.pictureBox2.TabStop = False
        '
        'SqlServerConnectionControl1
        '
        Me.SqlServerConnectionControl1.Location = New System.Drawing.Point(150, 12)
        Me.SqlServerConnectionControl1.Name = "SqlServerConnectionControl1"
        Me.SqlServerConnectionControl1.Size = New System.Drawing.Size(283, 229)
        Me.SqlServerConnectionControl1.TabIndex = 0
        '
        'sqlSelectPage
        '
        Me.sqlSelectPage.Controls.Add(Me.Label3)
        Me.sqlSelectPage.Controls.Add(Me.rdbSqlFile)
        Me.sqlSelectPage.Controls.Add(Me.rdbSqlServer)
        Me.sqlSelectPage.Controls.Add(Me.PictureBox4)
        Me.sqlSelectPage.Location = New System.Drawing.Point(0, 0)
        Me.sqlSelectPage.Name = "sqlSelectPage"
        Me.sqlSelectPage.PageHeaderImage = Nothing
        Me.sqlSelectPage.Size = New System.Drawing.Size(428, 208)
        Me.sqlSelectPage.Style = WizardPageStyle.[Custom]
        Me.sqlSelectPage.TabIndex = 13
        Me.sqlSelectPage.Title = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(151, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(198, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Select connection type to Sql database:"
        '
        'rdbSqlFile
        '
        Me.rdbSqlFile.Location = New System.Drawing.Point(206, 72)
        Me.rdbSqlFile.Name = "rdbSqlFile"
        Me.rdbSqlFile.Size = New System.Drawing.Size(172, 23)
        Me.rdbSqlFile.TabIndex = 3
        Me.rdbSqlFile.Text = "Sql Database file connection"
        '
        'rdbSqlServer
        '
        Me.rdbSqlServer.Checked = True
        Me.rdbSqlServer.Location = New System.Drawing.Point(206, 43)
        Me.rdbSqlServer.Name = "rdbSqlServer"
        Me.rdbSqlServer.Size = New System.Drawing.Size(153, 23)
        Me.rdbSqlServer.TabIndex = 2
        Me.rdbSqlServer.TabStop = True
        Me.rdbSqlServer.Text = "Sql Server connection"
        '
        'PictureBox4
        '
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 1
        Me.PictureBox4.TabStop = False
        '
        'startPage
        '
        Me.startPage.Controls.Add(Me.lvImportType)
        Me.startPage.Controls.Add(Me.label1)
        Me.startPage.Controls.Add(Me.groupBox1)
        Me.startPage.Controls.Add(Me.pictureBox1)
        Me.startPage.Location = New System.Drawing.Point(0, 0)
        Me.startPage.Name = "startPage"
        Me.startPage.PageHeaderImage = Nothing
        Me.startPage.Size = New System.Drawing.Size(445, 261)
        Me.startPage.Style = WizardPageStyle.[Custom]
        Me.startPage.TabIndex = 10
        Me.startPage.Title = ""
        '
        'lvImportType
        '
        Me.lvImportType.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader1})
        Me.lvImportType.FullRowSelect = True
        Me.lvImportType.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvImportType.HideSelection = False
        ListViewItem1.Tag = "outlook"
        ListViewItem1.ToolTipText = "Import Accounts and Contacts from MS Outlook Contacts folder"
        ListViewItem2.Tag = "excel"
        ListViewItem2.ToolTipText = "Import Accounts and Contacts from MS Excel Workbook"
        ListViewItem3.Tag = "access"
        ListViewItem3.ToolTipText = "Import Accounts and Contacts from MS Access Database"
        ListViewItem4.Tag = "dbf"
        ListViewItem4.ToolTipText = "Import Accounts and Contacts from dBase Database file"
        ListViewItem5.Tag = "sql"
        ListViewItem5.ToolTipText = "Import Accounts and Contacts from MS Sql Server or Sql database file"
        ListViewItem6.Tag = "act2004"
        ListViewItem6.ToolTipText = "Import Accounts and Contacts from ACT! 2000 / 6.0 Contact Manager for Windows Dat" & _
            "abase"
        Me.lvImportType.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6})
        Me.lvImportType.Location = New System.Drawing.Point(154, 28)
        Me.lvImportType.MultiSelect = False
        Me.lvImportType.Name = "lvImportType"
        Me.lvImportType.Size = New System.Drawing.Size(276, 103)
        Me.lvImportType.TabIndex = 3
        Me.lvImportType.UseCompatibleStateImageBehavior = False
        Me.lvImportType.View = System.Windows.Forms.View.Details
        '
        'columnHeader1
        '
        Me.columnHeader1.Width = 272
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(151, 12)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(100, 13)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Select export type:"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.lblDescription)
        Me.groupBox1.Location = New System.Drawing.Point(154, 161)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(276, 80)
        Me.groupBox1.TabIndex = 1
        Me.groupBox1.Text = "Description"
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(6, 17)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(264, 78)
        Me.lblDescription.TabIndex = 0
        '
        'pictureBox1
        '
        Me.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(129, 229)
        Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBox1.TabIndex = 0
        Me.pictureBox1.TabStop = False
        '
        'finishPage
        '
        Me.finishPage.Controls.Add(Me.Panel1)
        Me.finishPage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.finishPage.Location = New System.Drawing.Point(0, 0)
        Me.finishPage.Name = "finishPage"
        Me.finishPage.PageHeaderImage = Nothing
        Me.finishPage.Size = New System.Drawing.Size(445, 261)
        Me.finishPage.Style = WizardPageStyle.Finish
        Me.finishPage.TabIndex = 21
        Me.finishPage.Title = ""
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.gbFinishBackground)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(445, 261)
        Me.Panel1.TabIndex = 10
        '
        'gbFinishBackground
        '
        Me.gbFinishBackground.BackColor = System.Drawing.SystemColors.Control
        Me.gbFinishBackground.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.ControlContainer
        Me.gbFinishBackground.Controls.Add(Me.Label8)
        Me.gbFinishBackground.Controls.Add(Me.PictureBox10)
        Me.gbFinishBackground.Controls.Add(Me.Label9)
        Me.gbFinishBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbFinishBackground.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbFinishBackground.Location = New System.Drawing.Point(0, 0)
        Me.gbFinishBackground.Name = "gbFinishBackground"
        Me.gbFinishBackground.Size = New System.Drawing.Size(445, 261)
        Me.gbFinishBackground.TabIndex = 12
        Me.gbFinishBackground.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label8.Location = New System.Drawing.Point(151, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(183, 25)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Import Completed"
        '
        'PictureBox10
        '
        Me.PictureBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox10.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox10.TabIndex = 9
        Me.PictureBox10.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(155, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(200, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Press OK button for save import results."
        '
        'caseProgressPage
        '
        Me.caseProgressPage.Controls.Add(Me.gridCasesResult)
        Me.caseProgressPage.Controls.Add(Me.Label26)
        Me.caseProgressPage.Controls.Add(Me.pbCasesProgress)
        Me.caseProgressPage.Controls.Add(Me.lblCasesResult)
        Me.caseProgressPage.Location = New System.Drawing.Point(0, 0)
        Me.caseProgressPage.Name = "caseProgressPage"
        Me.caseProgressPage.PageHeaderImage = Nothing
        Me.caseProgressPage.Size = New System.Drawing.Size(428, 208)
        Me.caseProgressPage.Style = WizardPageStyle.[Custom]
        Me.caseProgressPage.TabIndex = 34
        Me.caseProgressPage.Title = ""
        '
        'gridCasesResult
        '
        Me.gridCasesResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        caseLayout1.LayoutString = "<GridEXLayoutData><RootTable><GroupCondition /></RootTable></GridEXLayoutData>"
        Me.gridCasesResult.DesignTimeLayout = caseLayout1
        Me.gridCasesResult.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gridCasesResult.GroupByBoxVisible = False
        Me.gridCasesResult.Location = New System.Drawing.Point(12, 71)
        Me.gridCasesResult.Name = "gridCasesResult"
        Me.gridCasesResult.Size = New System.Drawing.Size(406, 127)
        Me.gridCasesResult.TabIndex = 23
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(12, 9)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(120, 13)
        Me.Label26.TabIndex = 21
        Me.Label26.Text = "Cases Import Progress:"
        '
        'pbCasesProgress
        '
        Me.pbCasesProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbCasesProgress.Location = New System.Drawing.Point(12, 25)
        Me.pbCasesProgress.Maximum = 1000000
        Me.pbCasesProgress.Name = "pbCasesProgress"
        Me.pbCasesProgress.Size = New System.Drawing.Size(406, 18)
        Me.pbCasesProgress.Step = 50000
        Me.pbCasesProgress.TabIndex = 20
        '
        'lblCasesResult
        '
        Me.lblCasesResult.AutoSize = True
        Me.lblCasesResult.Location = New System.Drawing.Point(12, 55)
        Me.lblCasesResult.Name = "lblCasesResult"
        Me.lblCasesResult.Size = New System.Drawing.Size(41, 13)
        Me.lblCasesResult.TabIndex = 22
        Me.lblCasesResult.Text = "Result:"
        '
        'campaignProgressPage
        '
        Me.campaignProgressPage.Controls.Add(Me.gridCampaignResult)
        Me.campaignProgressPage.Controls.Add(Me.Label20)
        Me.campaignProgressPage.Controls.Add(Me.pbCampaignProgress)
        Me.campaignProgressPage.Controls.Add(Me.lblCampaignsResult)
        Me.campaignProgressPage.Location = New System.Drawing.Point(0, 0)
        Me.campaignProgressPage.Name = "campaignProgressPage"
        Me.campaignProgressPage.PageHeaderImage = Nothing
        Me.campaignProgressPage.Size = New System.Drawing.Size(428, 208)
        Me.campaignProgressPage.Style = WizardPageStyle.[Custom]
        Me.campaignProgressPage.TabIndex = 35
        Me.campaignProgressPage.Title = ""
        '
        'gridCampaignResult
        '
        Me.gridCampaignResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        campaignLayout1.LayoutString = "<GridEXLayoutData><RootTable><GroupCondition /></RootTable></GridEXLayoutData>"
        Me.gridCampaignResult.DesignTimeLayout = campaignLayout1
        Me.gridCampaignResult.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gridCampaignResult.GroupByBoxVisible = False
        Me.gridCampaignResult.Location = New System.Drawing.Point(12, 71)
        Me.gridCampaignResult.Name = "gridCampaignResult"
        Me.gridCampaignResult.Size = New System.Drawing.Size(406, 127)
        Me.gridCampaignResult.TabIndex = 23
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(12, 9)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(143, 13)
        Me.Label20.TabIndex = 21
        Me.Label20.Text = "Campaigns Import Progress:"
        '
        'pbCampaignProgress
        '
        Me.pbCampaignProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbCampaignProgress.Location = New System.Drawing.Point(12, 25)
        Me.pbCampaignProgress.Maximum = 1000000
        Me.pbCampaignProgress.Name = "pbCampaignProgress"
        Me.pbCampaignProgress.Size = New System.Drawing.Size(406, 18)
        Me.pbCampaignProgress.Step = 50000
        Me.pbCampaignProgress.TabIndex = 20
        '
        'lblCampaignsResult
        '
        Me.lblCampaignsResult.AutoSize = True
        Me.lblCampaignsResult.Location = New System.Drawing.Point(12, 55)
        Me.lblCampaignsResult.Name = "lblCampaignsResult"
        Me.lblCampaignsResult.Size = New System.Drawing.Size(41, 13)
        Me.lblCampaignsResult.TabIndex = 22
        Me.lblCampaignsResult.Text = "Result:"
        '
        'salesProgressPage
        '
        Me.salesProgressPage.Controls.Add(Me.gridSalesResult)
        Me.salesProgressPage.Controls.Add(Me.Label19)
        Me.salesProgressPage.Controls.Add(Me.pbSaleProgress)
        Me.salesProgressPage.Controls.Add(Me.lblSalesResult)
        Me.salesProgressPage.Location = New System.Drawing.Point(0, 0)
        Me.salesProgressPage.Name = "salesProgressPage"
        Me.salesProgressPage.PageHeaderImage = Nothing
        Me.salesProgressPage.Size = New System.Drawing.Size(428, 208)
        Me.salesProgressPage.Style = WizardPageStyle.[Custom]
        Me.salesProgressPage.TabIndex = 30
        Me.salesProgressPage.Title = ""
        '
        'gridSalesResult
        '
        Me.gridSalesResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        saleLayout1.LayoutString = "<GridEXLayoutData><RootTable><GroupCondition /></RootTable></GridEXLayoutData>"
        Me.gridSalesResult.DesignTimeLayout = saleLayout1
        Me.gridSalesResult.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gridSalesResult.GroupByBoxVisible = False
        Me.gridSalesResult.Location = New System.Drawing.Point(12, 71)
        Me.gridSalesResult.Name = "gridSalesResult"
        Me.gridSalesResult.Size = New System.Drawing.Size(406, 127)
        Me.gridSalesResult.TabIndex = 19
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 9)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(116, 13)
        Me.Label19.TabIndex = 17
        Me.Label19.Text = "Sales Import Progress:"
        '
        'pbSaleProgress
        '
        Me.pbSaleProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbSaleProgress.Location = New System.Drawing.Point(12, 25)
        Me.pbSaleProgress.Maximum = 1000000
        Me.pbSaleProgress.Name = "pbSaleProgress"
        Me.pbSaleProgress.Size = New System.Drawing.Size(406, 18)
        Me.pbSaleProgress.Step = 50000
        Me.pbSaleProgress.TabIndex = 16
        '
        'lblSalesResult
        '
        Me.lblSalesResult.AutoSize = True
        Me.lblSalesResult.Location = New System.Drawing.Point(12, 55)
        Me.lblSalesResult.Name = "lblSalesResult"
        Me.lblSalesResult.Size = New System.Drawing.Size(41, 13)
        Me.lblSalesResult.TabIndex = 18
        Me.lblSalesResult.Text = "Result:"
        '
        'activityProgressPage
        '
        Me.activityProgressPage.Controls.Add(Me.gridActivitiesResult)
        Me.activityProgressPage.Controls.Add(Me.Label16)
        Me.activityProgressPage.Controls.Add(Me.pbActivitiesProgress)
        Me.activityProgressPage.Controls.Add(Me.lblActivitiesResult)
        Me.activityProgressPage.Location = New System.Drawing.Point(0, 0)
        Me.activityProgressPage.Name = "activityProgressPage"
        Me.activityProgressPage.PageHeaderImage = Nothing
        Me.activityProgressPage.Size = New System.Drawing.Size(428, 208)
        Me.activityProgressPage.Style = WizardPageStyle.[Custom]
        Me.activityProgressPage.TabIndex = 26
        Me.activityProgressPage.Title = ""
        '
        'gridActivitiesResult
        '
        Me.gridActivitiesResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        activityTaskLayout1.LayoutString = "<GridEXLayoutData><RootTable><GroupCondition /></RootTable></GridEXLayoutData>"
        Me.gridActivitiesResult.DesignTimeLayout = activityTaskLayout1
        Me.gridActivitiesResult.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gridActivitiesResult.GroupByBoxVisible = False
        Me.gridActivitiesResult.Location = New System.Drawing.Point(12, 71)
        Me.gridActivitiesResult.Name = "gridActivitiesResult"
        Me.gridActivitiesResult.Size = New System.Drawing.Size(406, 127)
        Me.gridActivitiesResult.TabIndex = 15
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 9)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(134, 13)
        Me.Label16.TabIndex = 13
        Me.Label16.Text = "Activities Import Progress:"
        '
        'pbActivitiesProgress
        '
        Me.pbActivitiesProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbActivitiesProgress.Location = New System.Drawing.Point(12, 25)
        Me.pbActivitiesProgress.Maximum = 1000000
        Me.pbActivitiesProgress.Name = "pbActivitiesProgress"
        Me.pbActivitiesProgress.Size = New System.Drawing.Size(404, 18)
        Me.pbActivitiesProgress.Step = 50000
        Me.pbActivitiesProgress.TabIndex = 12
        '
        'lblActivitiesResult
        '
        Me.lblActivitiesResult.AutoSize = True
        Me.lblActivitiesResult.Location = New System.Drawing.Point(12, 55)
        Me.lblActivitiesResult.Name = "lblActivitiesResult"
        Me.lblActivitiesResult.Size = New System.Drawing.Size(41, 13)
        Me.lblActivitiesResult.TabIndex = 14
        Me.lblActivitiesResult.Text = "Result:"
        '
        'quotationProgressPage
        '
        Me.quotationProgressPage.Controls.Add(Me.gridQuotationsResult)
        Me.quotationProgressPage.Controls.Add(Me.Label17)
        Me.quotationProgressPage.Controls.Add(Me.pbQuotationProgress)
        Me.quotationProgressPage.Controls.Add(Me.lblQuotationsResult)
        Me.quotationProgressPage.Location = New System.Drawing.Point(0, 0)
        Me.quotationProgressPage.Name = "quotationProgressPage"
        Me.quotationProgressPage.PageHeaderImage = Nothing
        Me.quotationProgressPage.Size = New System.Drawing.Size(428, 208)
        Me.quotationProgressPage.Style = WizardPageStyle.[Custom]
        Me.quotationProgressPage.TabIndex = 29
        Me.quotationProgressPage.Title = ""
        '
        'gridQuotationsResult
        '
        Me.gridQuotationsResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        quotationLayout1.LayoutString = "<GridEXLayoutData><RootTable><GroupCondition /></RootTable></GridEXLayoutData>"
        Me.gridQuotationsResult.DesignTimeLayout = quotationLayout1
        Me.gridQuotationsResult.GroupByBoxVisible = False
        Me.gridQuotationsResult.Location = New System.Drawing.Point(12, 71)
        Me.gridQuotationsResult.Name = "gridQuotationsResult"
        Me.gridQuotationsResult.Size = New System.Drawing.Size(406, 127)
        Me.gridQuotationsResult.TabIndex = 10
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 9)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(144, 13)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "Quotations Import Progress:"
        '
        'pbQuotationProgress
        '
        Me.pbQuotationProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbQuotationProgress.Location = New System.Drawing.Point(12, 25)
        Me.pbQuotationProgress.Maximum = 1000000
        Me.pbQuotationProgress.Name = "pbQuotationProgress"
        Me.pbQuotationProgress.Size = New System.Drawing.Size(406, 18)
        Me.pbQuotationProgress.Step = 50000
        Me.pbQuotationProgress.TabIndex = 7
        '
        'lblQuotationsResult
        '
        Me.lblQuotationsResult.AutoSize = True
        Me.lblQuotationsResult.Location = New System.Drawing.Point(12, 56)
        Me.lblQuotationsResult.Name = "lblQuotationsResult"
        Me.lblQuotationsResult.Size = New System.Drawing.Size(41, 13)
        Me.lblQuotationsResult.TabIndex = 9
        Me.lblQuotationsResult.Text = "Result:"
        '
        'opportunityProgressPage
        '
        Me.opportunityProgressPage.Controls.Add(Me.gridOpportunitiesResult)
        Me.opportunityProgressPage.Controls.Add(Me.Label13)
        Me.opportunityProgressPage.Controls.Add(Me.pbOpportunitiesProgress)
        Me.opportunityProgressPage.Controls.Add(Me.lblOpportunitiesResult)
        Me.opportunityProgressPage.Location = New System.Drawing.Point(0, 0)
        Me.opportunityProgressPage.Name = "opportunityProgressPage"
        Me.opportunityProgressPage.PageHeaderImage = Nothing
        Me.opportunityProgressPage.Size = New System.Drawing.Size(428, 208)
        Me.opportunityProgressPage.Style = WizardPageStyle.[Custom]
        Me.opportunityProgressPage.TabIndex = 24
        Me.opportunityProgressPage.Title = ""
        '
        'gridOpportunitiesResult
        '
        Me.gridOpportunitiesResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        opportunityLayout1.LayoutString = "<GridEXLayoutData><RootTable><GroupCondition /></RootTable></GridEXLayoutData>"
        Me.gridOpportunitiesResult.DesignTimeLayout = opportunityLayout1
        Me.gridOpportunitiesResult.GroupByBoxVisible = False
        Me.gridOpportunitiesResult.Location = New System.Drawing.Point(12, 71)
        Me.gridOpportunitiesResult.Name = "gridOpportunitiesResult"
        Me.gridOpportunitiesResult.Size = New System.Drawing.Size(406, 127)
        Me.gridOpportunitiesResult.TabIndex = 11
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 9)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(156, 13)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Opportunities Import Progress:"
        '
        'pbOpportunitiesProgress
        '
        Me.pbOpportunitiesProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbOpportunitiesProgress.Location = New System.Drawing.Point(12, 25)
        Me.pbOpportunitiesProgress.Maximum = 1000000
        Me.pbOpportunitiesProgress.Name = "pbOpportunitiesProgress"
        Me.pbOpportunitiesProgress.Size = New System.Drawing.Size(406, 18)
        Me.pbOpportunitiesProgress.Step = 50000
        Me.pbOpportunitiesProgress.TabIndex = 8
        '
        'lblOpportunitiesResult
        '
        Me.lblOpportunitiesResult.AutoSize = True
        Me.lblOpportunitiesResult.Location = New System.Drawing.Point(12, 55)
        Me.lblOpportunitiesResult.Name = "lblOpportunitiesResult"
        Me.lblOpportunitiesResult.Size = New System.Drawing.Size(41, 13)
        Me.lblOpportunitiesResult.TabIndex = 10
        Me.lblOpportunitiesResult.Text = "Result:"
        '
        'contactProgressPage
        '
        Me.contactProgressPage.Controls.Add(Me.gridContactsResult)
        Me.contactProgressPage.Controls.Add(Me.lblContactsProgress)
        Me.contactProgressPage.Controls.Add(Me.pbContactsProgress)
        Me.contactProgressPage.Controls.Add(Me.lblContactsResult)
        Me.contactProgressPage.Location = New System.Drawing.Point(0, 0)
        Me.contactProgressPage.Name = "contactProgressPage"
        Me.contactProgressPage.PageHeaderImage = Nothing
        Me.contactProgressPage.Size = New System.Drawing.Size(428, 208)
        Me.contactProgressPage.Style = WizardPageStyle.[Custom]
        Me.contactProgressPage.TabIndex = 20
        Me.contactProgressPage.Title = ""
        '
        'gridContactsResult
        '
        Me.gridContactsResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        contactLayout1.LayoutString = "<GridEXLayoutData><RootTable><GroupCondition /></RootTable></GridEXLayoutData>"
        Me.gridContactsResult.DesignTimeLayout = contactLayout1
        Me.gridContactsResult.GroupByBoxVisible = False
        Me.gridContactsResult.Location = New System.Drawing.Point(12, 71)
        Me.gridContactsResult.Name = "gridContactsResult"
        Me.gridContactsResult.Size = New System.Drawing.Size(406, 127)
        Me.gridContactsResult.TabIndex = 7
        '
        'lblContactsProgress
        '
        Me.lblContactsProgress.AutoSize = True
        Me.lblContactsProgress.Location = New System.Drawing.Point(12, 9)
        Me.lblContactsProgress.Name = "lblContactsProgress"
        Me.lblContactsProgress.Size = New System.Drawing.Size(134, 13)
        Me.lblContactsProgress.TabIndex = 4
        Me.lblContactsProgress.Text = "Contacts Import Progress:"
        '
        'pbContactsProgress
        '
        Me.pbContactsProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbContactsProgress.Location = New System.Drawing.Point(12, 25)
        Me.pbContactsProgress.Maximum = 1000000
        Me.pbContactsProgress.Name = "pbContactsProgress"
        Me.pbContactsProgress.Size = New System.Drawing.Size(406, 18)
        Me.pbContactsProgress.Step = 50000
        Me.pbContactsProgress.TabIndex = 3
        '
        'lblContactsResult
        '
        Me.lblContactsResult.AutoSize = True
        Me.lblContactsResult.Location = New System.Drawing.Point(12, 55)
        Me.lblContactsResult.Name = "lblContactsResult"
        Me.lblContactsResult.Size = New System.Drawing.Size(41, 13)
        Me.lblContactsResult.TabIndex = 5
        Me.lblContactsResult.Text = "Result:"
        '
        'accountProgressPage
        '
        Me.accountProgressPage.Controls.Add(Me.gridAccountsResult)
        Me.accountProgressPage.Controls.Add(Me.lblAccountsProgress)
        Me.accountProgressPage.Controls.Add(Me.pbAccountsProgress)
        Me.accountProgressPage.Controls.Add(Me.lblAccountsResult)
        Me.accountProgressPage.Location = New System.Drawing.Point(0, 0)
        Me.accountProgressPage.Name = "accountProgressPage"
        Me.accountProgressPage.PageHeaderImage = Nothing
        Me.accountProgressPage.Size = New System.Drawing.Size(428, 208)
        Me.accountProgressPage.Style = WizardPageStyle.[Custom]
        Me.accountProgressPage.TabIndex = 19
        Me.accountProgressPage.Title = ""
        '
        'gridAccountsResult
        '
        Me.gridAccountsResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        accountLayout1.LayoutString = "<GridEXLayoutData><RootTable><GroupCondition /></RootTable></GridEXLayoutData>"
        Me.gridAccountsResult.DesignTimeLayout = accountLayout1
        Me.gridAccountsResult.GroupByBoxVisible = False
        Me.gridAccountsResult.Location = New System.Drawing.Point(12, 71)
        Me.gridAccountsResult.Name = "gridAccountsResult"
        Me.gridAccountsResult.Size = New System.Drawing.Size(406, 127)
        Me.gridAccountsResult.TabIndex = 6
        '
        'lblAccountsProgress
        '
        Me.lblAccountsProgress.AutoSize = True
        Me.lblAccountsProgress.Location = New System.Drawing.Point(12, 9)
        Me.lblAccountsProgress.Name = "lblAccountsProgress"
        Me.lblAccountsProgress.Size = New System.Drawing.Size(135, 13)
        Me.lblAccountsProgress.TabIndex = 4
        Me.lblAccountsProgress.Text = "Accounts Import Progress:"
        '
        'pbAccountsProgress
        '
        Me.pbAccountsProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbAccountsProgress.Location = New System.Drawing.Point(12, 25)
        Me.pbAccountsProgress.Maximum = 1000000
        Me.pbAccountsProgress.Name = "pbAccountsProgress"
        Me.pbAccountsProgress.Size = New System.Drawing.Size(406, 18)
        Me.pbAccountsProgress.Step = 50000
        Me.pbAccountsProgress.TabIndex = 3
        '
        'lblAccountsResult
        '
        Me.lblAccountsResult.AutoSize = True
        Me.lblAccountsResult.Location = New System.Drawing.Point(12, 55)
        Me.lblAccountsResult.Name = "lblAccountsResult"
        Me.lblAccountsResult.Size = New System.Drawing.Size(41, 13)
        Me.lblAccountsResult.TabIndex = 5
        Me.lblAccountsResult.Text = "Result:"
        '
        'caseMappingPage
        '
        Me.caseMappingPage.Controls.Add(Me.Label28)
        Me.caseMappingPage.Controls.Add(Me.cmbCaseMappingTable)
        Me.caseMappingPage.Controls.Add(Me.gridCasesMapping)
        Me.caseMappingPage.Controls.Add(Me.PictureBox17)
        Me.caseMappingPage.Controls.Add(Me.Label29)
        Me.caseMappingPage.Location = New System.Drawing.Point(0, 0)
        Me.caseMappingPage.Name = "caseMappingPage"
        Me.caseMappingPage.PageHeaderImage = Nothing
        Me.caseMappingPage.Size = New System.Drawing.Size(428, 208)
        Me.caseMappingPage.Style = WizardPageStyle.[Custom]
        Me.caseMappingPage.TabIndex = 32
        Me.caseMappingPage.Title = ""
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(180, 15)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(71, 13)
        Me.Label28.TabIndex = 19
        Me.Label28.Text = "Select Sheet:"
        '
        'cmbCaseMappingTable
        '
        Me.cmbCaseMappingTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCaseMappingTable.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbCaseMappingTable.Location = New System.Drawing.Point(254, 12)
        Me.cmbCaseMappingTable.Name = "cmbCaseMappingTable"
        Me.cmbCaseMappingTable.SelectInDataSource = True
        Me.cmbCaseMappingTable.Size = New System.Drawing.Size(162, 21)
        Me.cmbCaseMappingTable.TabIndex = 20
        '
        'gridCasesMapping
        '
        Me.gridCasesMapping.AllowCardSizing = False
        Me.gridCasesMapping.AllowColumnDrag = False
        Me.gridCasesMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridCasesMapping.ColumnAutoResize = True
        Me.gridCasesMapping.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gridCasesMapping.GroupByBoxVisible = False
        Me.gridCasesMapping.Location = New System.Drawing.Point(182, 55)
        Me.gridCasesMapping.Name = "gridCasesMapping"
        Me.gridCasesMapping.Size = New System.Drawing.Size(234, 133)
        Me.gridCasesMapping.TabIndex = 22
        '
        'PictureBox17
        '
        Me.PictureBox17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox17.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox17.Name = "PictureBox17"
        Me.PictureBox17.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox17.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox17.TabIndex = 23
        Me.PictureBox17.TabStop = False
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(181, 39)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(107, 13)
        Me.Label29.TabIndex = 21
        Me.Label29.Text = "Case Mapping Table:"
        '
        'campaignMappingPage
        '
        Me.campaignMappingPage.Controls.Add(Me.Label25)
        Me.campaignMappingPage.Controls.Add(Me.cmbCampaignMappingTable)
        Me.campaignMappingPage.Controls.Add(Me.gridCampaignsMapping)
        Me.campaignMappingPage.Controls.Add(Me.PictureBox16)
        Me.campaignMappingPage.Controls.Add(Me.Label27)
        Me.campaignMappingPage.Location = New System.Drawing.Point(0, 0)
        Me.campaignMappingPage.Name = "campaignMappingPage"
        Me.campaignMappingPage.PageHeaderImage = Nothing
        Me.campaignMappingPage.Size = New System.Drawing.Size(428, 208)
        Me.campaignMappingPage.Style = WizardPageStyle.[Custom]
        Me.campaignMappingPage.TabIndex = 31
        Me.campaignMappingPage.Title = ""
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(180, 15)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(71, 13)
        Me.Label25.TabIndex = 19
        Me.Label25.Text = "Select Sheet:"
        '
        'cmbCampaignMappingTable
        '
        Me.cmbCampaignMappingTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCampaignMappingTable.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbCampaignMappingTable.Location = New System.Drawing.Point(254, 12)
        Me.cmbCampaignMappingTable.Name = "cmbCampaignMappingTable"
        Me.cmbCampaignMappingTable.SelectInDataSource = True
        Me.cmbCampaignMappingTable.Size = New System.Drawing.Size(162, 21)
        Me.cmbCampaignMappingTable.TabIndex = 20
        '
        'gridCampaignsMapping
        '
        Me.gridCampaignsMapping.AllowCardSizing = False
        Me.gridCampaignsMapping.AllowColumnDrag = False
        Me.gridCampaignsMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridCampaignsMapping.ColumnAutoResize = True
        Me.gridCampaignsMapping.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gridCampaignsMapping.GroupByBoxVisible = False
        Me.gridCampaignsMapping.Location = New System.Drawing.Point(182, 55)
        Me.gridCampaignsMapping.Name = "gridCampaignsMapping"
        Me.gridCampaignsMapping.Size = New System.Drawing.Size(234, 133)
        Me.gridCampaignsMapping.TabIndex = 22
        '
        'PictureBox16
        '
        Me.PictureBox16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox16.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox16.Name = "PictureBox16"
        Me.PictureBox16.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox16.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox16.TabIndex = 23
        Me.PictureBox16.TabStop = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(181, 39)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(130, 13)
        Me.Label27.TabIndex = 21
        Me.Label27.Text = "Campaign Mapping Table:"
        '
        'salesMappingPage
        '
        Me.salesMappingPage.Controls.Add(Me.Label18)
        Me.salesMappingPage.Controls.Add(Me.lblSaleUniqueKey)
        Me.salesMappingPage.Controls.Add(Me.cmbSaleUniqueConstraint)
        Me.salesMappingPage.Controls.Add(Me.cmbSaleUniqueKey)
        Me.salesMappingPage.Controls.Add(Me.Label23)
        Me.salesMappingPage.Controls.Add(Me.cmbSaleMappingTable)
        Me.salesMappingPage.Controls.Add(Me.gridSaleMapping)
        Me.salesMappingPage.Controls.Add(Me.PictureBox15)
        Me.salesMappingPage.Controls.Add(Me.Label24)
        Me.salesMappingPage.Location = New System.Drawing.Point(0, 0)
        Me.salesMappingPage.Name = "salesMappingPage"
        Me.salesMappingPage.PageHeaderImage = Nothing
        Me.salesMappingPage.Size = New System.Drawing.Size(428, 208)
        Me.salesMappingPage.Style = WizardPageStyle.[Custom]
        Me.salesMappingPage.TabIndex = 0
        Me.salesMappingPage.Title = ""
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(181, 175)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(95, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Unique constraint:"
        '
        'lblSaleUniqueKey
        '
        Me.lblSaleUniqueKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSaleUniqueKey.AutoSize = True
        Me.lblSaleUniqueKey.Location = New System.Drawing.Point(181, 147)
        Me.lblSaleUniqueKey.Name = "lblSaleUniqueKey"
        Me.lblSaleUniqueKey.Size = New System.Drawing.Size(64, 13)
        Me.lblSaleUniqueKey.TabIndex = 4
        Me.lblSaleUniqueKey.Text = "Unique key:"
        '
        'cmbSaleUniqueConstraint
        '
        Me.cmbSaleUniqueConstraint.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSaleUniqueConstraint.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        UiComboBoxItem1.FormatStyle.Alpha = 0
        UiComboBoxItem1.IsSeparator = False
        UiComboBoxItem1.Text = "Number+Date+Contact"
        UiComboBoxItem2.FormatStyle.Alpha = 0
        UiComboBoxItem2.IsSeparator = False
        UiComboBoxItem2.Text = "Number only"
        UiComboBoxItem3.FormatStyle.Alpha = 0
        UiComboBoxItem3.IsSeparator = False
        UiComboBoxItem3.Text = "Number+Date"
        UiComboBoxItem4.FormatStyle.Alpha = 0
        UiComboBoxItem4.IsSeparator = False
        UiComboBoxItem4.Text = "Date+Contact"
        Me.cmbSaleUniqueConstraint.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UiComboBoxItem1, UiComboBoxItem2, UiComboBoxItem3, UiComboBoxItem4})
        Me.cmbSaleUniqueConstraint.Location = New System.Drawing.Point(282, 170)
        Me.cmbSaleUniqueConstraint.Name = "cmbSaleUniqueConstraint"
        Me.cmbSaleUniqueConstraint.SelectInDataSource = True
        Me.cmbSaleUniqueConstraint.Size = New System.Drawing.Size(134, 21)
        Me.cmbSaleUniqueConstraint.TabIndex = 5
        '
        'cmbSaleUniqueKey
        '
        Me.cmbSaleUniqueKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSaleUniqueKey.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbSaleUniqueKey.Location = New System.Drawing.Point(258, 142)
        Me.cmbSaleUniqueKey.Name = "cmbSaleUniqueKey"
        Me.cmbSaleUniqueKey.SelectInDataSource = True
        Me.cmbSaleUniqueKey.Size = New System.Drawing.Size(158, 21)
        Me.cmbSaleUniqueKey.TabIndex = 5
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(180, 15)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(71, 13)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Select Sheet:"
        '
        'cmbSaleMappingTable
        '
        Me.cmbSaleMappingTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSaleMappingTable.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbSaleMappingTable.Location = New System.Drawing.Point(254, 12)
        Me.cmbSaleMappingTable.Name = "cmbSaleMappingTable"
        Me.cmbSaleMappingTable.SelectInDataSource = True
        Me.cmbSaleMappingTable.Size = New System.Drawing.Size(162, 21)
        Me.cmbSaleMappingTable.TabIndex = 1
        '
        'gridSaleMapping
        '
        Me.gridSaleMapping.AllowCardSizing = False
        Me.gridSaleMapping.AllowColumnDrag = False
        Me.gridSaleMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridSaleMapping.ColumnAutoResize = True
        Me.gridSaleMapping.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gridSaleMapping.GroupByBoxVisible = False
        Me.gridSaleMapping.Location = New System.Drawing.Point(182, 55)
        Me.gridSaleMapping.Name = "gridSaleMapping"
        Me.gridSaleMapping.Size = New System.Drawing.Size(234, 81)
        Me.gridSaleMapping.TabIndex = 3
        '
        'PictureBox15
        '
        Me.PictureBox15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox15.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox15.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox15.TabIndex = 23
        Me.PictureBox15.TabStop = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(181, 39)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(103, 13)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Sale Mapping Table:"
        '
        'activityMappingPage
        '
        Me.activityMappingPage.Controls.Add(Me.Label14)
        Me.activityMappingPage.Controls.Add(Me.cmbActivityMappingTable)
        Me.activityMappingPage.Controls.Add(Me.gridActivityMapping)
        Me.activityMappingPage.Controls.Add(Me.PictureBox13)
        Me.activityMappingPage.Controls.Add(Me.Label15)
        Me.activityMappingPage.Location = New System.Drawing.Point(0, 0)
        Me.activityMappingPage.Name = "activityMappingPage"
        Me.activityMappingPage.PageHeaderImage = Nothing
        Me.activityMappingPage.Size = New System.Drawing.Size(428, 208)
        Me.activityMappingPage.Style = WizardPageStyle.[Custom]
        Me.activityMappingPage.TabIndex = 25
        Me.activityMappingPage.Title = ""
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(180, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(71, 13)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "Select Sheet:"
        '
        'cmbActivityMappingTable
        '
        Me.cmbActivityMappingTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbActivityMappingTable.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbActivityMappingTable.Location = New System.Drawing.Point(254, 12)
        Me.cmbActivityMappingTable.Name = "cmbActivityMappingTable"
        Me.cmbActivityMappingTable.SelectInDataSource = True
        Me.cmbActivityMappingTable.Size = New System.Drawing.Size(162, 21)
        Me.cmbActivityMappingTable.TabIndex = 15
        '
        'gridActivityMapping
        '
        Me.gridActivityMapping.AllowCardSizing = False
        Me.gridActivityMapping.AllowColumnDrag = False
        Me.gridActivityMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridActivityMapping.ColumnAutoResize = True
        Me.gridActivityMapping.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gridActivityMapping.GroupByBoxVisible = False
        Me.gridActivityMapping.Location = New System.Drawing.Point(182, 55)
        Me.gridActivityMapping.Name = "gridActivityMapping"
        Me.gridActivityMapping.Size = New System.Drawing.Size(234, 133)
        Me.gridActivityMapping.TabIndex = 17
        '
        'PictureBox13
        '
        Me.PictureBox13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox13.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox13.TabIndex = 18
        Me.PictureBox13.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(181, 39)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(119, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Activity Mapping Table:"
        '
        'quotationMappingPage
        '
        Me.quotationMappingPage.Controls.Add(Me.Label21)
        Me.quotationMappingPage.Controls.Add(Me.cmbQuotationMappingTable)
        Me.quotationMappingPage.Controls.Add(Me.gridQuotationMapping)
        Me.quotationMappingPage.Controls.Add(Me.PictureBox14)
        Me.quotationMappingPage.Controls.Add(Me.Label22)
        Me.quotationMappingPage.Location = New System.Drawing.Point(0, 0)
        Me.quotationMappingPage.Name = "quotationMappingPage"
        Me.quotationMappingPage.PageHeaderImage = Nothing
        Me.quotationMappingPage.Size = New System.Drawing.Size(428, 208)
        Me.quotationMappingPage.Style = WizardPageStyle.[Custom]
        Me.quotationMappingPage.TabIndex = 27
        Me.quotationMappingPage.Title = ""
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(180, 15)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(71, 13)
        Me.Label21.TabIndex = 14
        Me.Label21.Text = "Select Sheet:"
        '
        'cmbQuotationMappingTable
        '
        Me.cmbQuotationMappingTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbQuotationMappingTable.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbQuotationMappingTable.Location = New System.Drawing.Point(254, 12)
        Me.cmbQuotationMappingTable.Name = "cmbQuotationMappingTable"
        Me.cmbQuotationMappingTable.SelectInDataSource = True
        Me.cmbQuotationMappingTable.Size = New System.Drawing.Size(162, 21)
        Me.cmbQuotationMappingTable.TabIndex = 15
        '
        'gridQuotationMapping
        '
        Me.gridQuotationMapping.AllowCardSizing = False
        Me.gridQuotationMapping.AllowColumnDrag = False
        Me.gridQuotationMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridQuotationMapping.ColumnAutoResize = True
        Me.gridQuotationMapping.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gridQuotationMapping.GroupByBoxVisible = False
        Me.gridQuotationMapping.Location = New System.Drawing.Point(182, 55)
        Me.gridQuotationMapping.Name = "gridQuotationMapping"
        Me.gridQuotationMapping.Size = New System.Drawing.Size(234, 133)
        Me.gridQuotationMapping.TabIndex = 17
        '
        'PictureBox14
        '
        Me.PictureBox14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox14.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox14.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox14.TabIndex = 18
        Me.PictureBox14.TabStop = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(181, 39)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(131, 13)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "Quotation Mapping Table:"
        '
        'bgOpportunitiesWorker
        '
        Me.bgOpportunitiesWorker.WorkerReportsProgress = True
        Me.bgOpportunitiesWorker.WorkerSupportsCancellation = True
        '
        'bgActivitiesWorker
        '
        Me.bgActivitiesWorker.WorkerReportsProgress = True
        Me.bgActivitiesWorker.WorkerSupportsCancellation = True
        '
        'bgQuotationsWorker
        '
        Me.bgQuotationsWorker.WorkerReportsProgress = True
        Me.bgQuotationsWorker.WorkerSupportsCancellation = True
        '
        'bgSalesWorker
        '
        Me.bgSalesWorker.WorkerReportsProgress = True
        Me.bgSalesWorker.WorkerSupportsCancellation = True
        '
        'bgCampaignsWorker
        '
        Me.bgCampaignsWorker.WorkerReportsProgress = True
        Me.bgCampaignsWorker.WorkerSupportsCancellation = True
        '
        'bgCasesWorker
        '
        Me.bgCasesWorker.WorkerReportsProgress = True
        Me.bgCasesWorker.WorkerSupportsCancellation = True
        '
        'OpenFileDialogExcel
        '
        Me.OpenFileDialogExcel.Filter = "Excel files (*.xls*)|*.xls*|All files|*.*"
        Me.OpenFileDialogExcel.Title = "Open Excel file"
        '
        'ImportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 309)
        Me.Controls.Add(Me.gbBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Name = "ImportForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Wizard"
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBackground.ResumeLayout(False)
        Me.wizard1.ResumeLayout(False)
        Me.excelPage.ResumeLayout(False)
        Me.excelPage.PerformLayout()
        CType(Me.numImportNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sqlFilePage.ResumeLayout(False)
        Me.sqlFilePage.PerformLayout()
        CType(Me.pictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.actPage.ResumeLayout(False)
        Me.actPage.PerformLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.accessPage.ResumeLayout(False)
        Me.accessPage.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dbfPage.ResumeLayout(False)
        Me.dbfPage.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.accountMappingPage.ResumeLayout(False)
        Me.accountMappingPage.PerformLayout()
        CType(Me.gridAccountMapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contactMappingPage.ResumeLayout(False)
        Me.contactMappingPage.PerformLayout()
        CType(Me.gridContactMapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.opportunityMappingPage.ResumeLayout(False)
        Me.opportunityMappingPage.PerformLayout()
        CType(Me.gridOpportunityMapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sqlServerPage.ResumeLayout(False)
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sqlSelectPage.ResumeLayout(False)
        Me.sqlSelectPage.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.startPage.ResumeLayout(False)
        Me.startPage.PerformLayout()
        CType(Me.groupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox1.ResumeLayout(False)
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.finishPage.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.gbFinishBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFinishBackground.ResumeLayout(False)
        Me.gbFinishBackground.PerformLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.caseProgressPage.ResumeLayout(False)
        Me.caseProgressPage.PerformLayout()
        CType(Me.gridCasesResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.campaignProgressPage.ResumeLayout(False)
        Me.campaignProgressPage.PerformLayout()
        CType(Me.gridCampaignResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.salesProgressPage.ResumeLayout(False)
        Me.salesProgressPage.PerformLayout()
        CType(Me.gridSalesResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.activityProgressPage.ResumeLayout(False)
        Me.activityProgressPage.PerformLayout()
        CType(Me.gridActivitiesResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.quotationProgressPage.ResumeLayout(False)
        Me.quotationProgressPage.PerformLayout()
        CType(Me.gridQuotationsResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.opportunityProgressPage.ResumeLayout(False)
        Me.opportunityProgressPage.PerformLayout()
        CType(Me.gridOpportunitiesResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contactProgressPage.ResumeLayout(False)
        Me.contactProgressPage.PerformLayout()
        CType(Me.gridContactsResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.accountProgressPage.ResumeLayout(False)
        Me.accountProgressPage.PerformLayout()
        CType(Me.gridAccountsResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.caseMappingPage.ResumeLayout(False)
        Me.caseMappingPage.PerformLayout()
        CType(Me.gridCasesMapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).EndInit()
        Me.campaignMappingPage.ResumeLayout(False)
        Me.campaignMappingPage.PerformLayout()
        CType(Me.gridCampaignsMapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.salesMappingPage.ResumeLayout(False)
        Me.salesMappingPage.PerformLayout()
        CType(Me.gridSaleMapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.activityMappingPage.ResumeLayout(False)
        Me.activityMappingPage.PerformLayout()
        CType(Me.gridActivityMapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.quotationMappingPage.ResumeLayout(False)
        Me.quotationMappingPage.PerformLayout()
        CType(Me.gridQuotationMapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
