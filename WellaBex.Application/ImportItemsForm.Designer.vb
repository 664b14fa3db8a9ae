Partial Class ImportItemsForm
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
    Private components As System.ComponentModel.IContainer = Nothing

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("MS Excel Workbook file (*.xls*)")
        Dim gridItemsResult_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim UIComboBoxItem1 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Dim UIComboBoxItem2 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Dim UIComboBoxItem3 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Dim UIComboBoxItem4 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Dim UIComboBoxItem5 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Dim UIComboBoxItem6 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Dim UIComboBoxItem7 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Dim gridItemMapping_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportItemsForm))
        Me.bgItemsWorker = New System.ComponentModel.BackgroundWorker
        Me.gbBackground = New Janus.Windows.EditControls.UIGroupBox
        Me.wizard1 = New Wizard
        Me.startPage = New WizardPage
        Me.lvImportType = New System.Windows.Forms.ListView
        Me.columnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.label1 = New System.Windows.Forms.Label
        Me.groupBox1 = New Janus.Windows.EditControls.UIGroupBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.pictureBox1 = New System.Windows.Forms.PictureBox
        Me.finishPage = New WizardPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.gbFinishBackground = New Janus.Windows.EditControls.UIGroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.PictureBox10 = New System.Windows.Forms.PictureBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.accountProgressPage = New WizardPage
        Me.gridItemsResult = New WellaBex.WinControls.SafeGridEX
        Me.lblAccountsProgress = New System.Windows.Forms.Label
        Me.pbItemsProgress = New System.Windows.Forms.ProgressBar
        Me.lblItemsResult = New System.Windows.Forms.Label
        Me.itemMappingPage = New WizardPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbGroupSeperator = New Janus.Windows.EditControls.UIComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbItemMappingTable = New Janus.Windows.EditControls.UIComboBox
        Me.gridItemMapping = New WellaBex.WinControls.SafeGridEX
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.dbfPage = New WizardPage
        Me.DbfFileConnectionControl1 = New DbfFileConnectionControl
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.accessPage = New WizardPage
        Me.AccessFileConnectionControl1 = New AccessFileConnectionControl
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.excelPage = New WizardPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtExcelFileName = New Janus.Windows.GridEX.EditControls.EditBox
        Me.btnBrowseExcel = New Janus.Windows.EditControls.UIButton
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.sqlFilePage = New WizardPage
        Me.SqlDatabaseFileConnectionControl1 = New SQLDatabaseFileConnectionControl
        Me.pictureBox3 = New System.Windows.Forms.PictureBox
        Me.sqlServerPage = New WizardPage
        Me.pictureBox2 = New System.Windows.Forms.PictureBox
        Me.SqlServerConnectionControl1 = New SQLServerConnectionControl
        Me.sqlSelectPage = New WizardPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.rdbSqlFile = New Janus.Windows.EditControls.UIRadioButton
        Me.rdbSqlServer = New Janus.Windows.EditControls.UIRadioButton
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBackground.SuspendLayout()
        Me.wizard1.SuspendLayout()
        Me.startPage.SuspendLayout()
        CType(Me.groupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox1.SuspendLayout()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.finishPage.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.gbFinishBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFinishBackground.SuspendLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.accountProgressPage.SuspendLayout()
        CType(Me.gridItemsResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.itemMappingPage.SuspendLayout()
        CType(Me.gridItemMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dbfPage.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.accessPage.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.excelPage.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sqlFilePage.SuspendLayout()
        CType(Me.pictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sqlServerPage.SuspendLayout()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sqlSelectPage.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bgItemsWorker
        '
        Me.bgItemsWorker.WorkerReportsProgress = True
        Me.bgItemsWorker.WorkerSupportsCancellation = True
        '
        'gbBackground
        '
        Me.gbBackground.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.ButtonFace
        Me.gbBackground.Controls.Add(Me.wizard1)
        Me.gbBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbBackground.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbBackground.Location = New System.Drawing.Point(0, 0)
        Me.gbBackground.Name = "gbBackground"
        Me.gbBackground.Size = New System.Drawing.Size(442, 303)
        Me.gbBackground.TabIndex = 1
        Me.gbBackground.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'wizard1
        '
        Me.wizard1.BackColor = System.Drawing.Color.Transparent
        Me.wizard1.ButtonsVisualStyle = Janus.Windows.UI.VisualStyle.OneNote2007
        Me.wizard1.Controls.Add(Me.itemMappingPage)
        Me.wizard1.Controls.Add(Me.dbfPage)
        Me.wizard1.Controls.Add(Me.accessPage)
        Me.wizard1.Controls.Add(Me.excelPage)
        Me.wizard1.Controls.Add(Me.sqlFilePage)
        Me.wizard1.Controls.Add(Me.sqlServerPage)
        Me.wizard1.Controls.Add(Me.sqlSelectPage)
        Me.wizard1.Controls.Add(Me.startPage)
        Me.wizard1.Controls.Add(Me.finishPage)
        Me.wizard1.Controls.Add(Me.accountProgressPage)
        Me.wizard1.HeaderImage = Nothing
        Me.wizard1.Location = New System.Drawing.Point(0, 0)
        Me.wizard1.Name = "wizard1"
        Me.wizard1.Pages.AddRange(New WizardPage() {Me.startPage, Me.sqlSelectPage, Me.sqlServerPage, Me.sqlFilePage, Me.excelPage, Me.accessPage, Me.dbfPage, Me.itemMappingPage, Me.accountProgressPage, Me.finishPage})
        Me.wizard1.Size = New System.Drawing.Size(442, 303)
        Me.wizard1.TabIndex = 0
        Me.wizard1.WelcomeImage = Nothing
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
        Me.startPage.Size = New System.Drawing.Size(442, 255)
        Me.startPage.Style = WellaBex.Application.WizardPageStyle.Custom
        Me.startPage.TabIndex = 10
        Me.startPage.Title = ""
        '
        'lvImportType
        '
        Me.lvImportType.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader1})
        Me.lvImportType.FullRowSelect = True
        Me.lvImportType.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvImportType.HideSelection = False
        ListViewItem1.Tag = "excel"
        ListViewItem1.ToolTipText = "Import Products and Services from MS Excel Workbook"
        Me.lvImportType.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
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
        Me.groupBox1.Location = New System.Drawing.Point(154, 137)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(276, 104)
        Me.groupBox1.TabIndex = 1
        Me.groupBox1.Text = "Description"
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(6, 26)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(264, 69)
        Me.lblDescription.TabIndex = 0
        '
        'pictureBox1
        '
        Me.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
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
        Me.finishPage.Size = New System.Drawing.Size(442, 255)
        Me.finishPage.Style = WellaBex.Application.WizardPageStyle.Finish
        Me.finishPage.TabIndex = 21
        Me.finishPage.Title = ""
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.gbFinishBackground)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(442, 255)
        Me.Panel1.TabIndex = 10
        '
        'gbFinishBackground
        '
        Me.gbFinishBackground.BackColor = System.Drawing.SystemColors.Control
        Me.gbFinishBackground.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.ButtonFace
        Me.gbFinishBackground.Controls.Add(Me.Label8)
        Me.gbFinishBackground.Controls.Add(Me.PictureBox10)
        Me.gbFinishBackground.Controls.Add(Me.Label9)
        Me.gbFinishBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbFinishBackground.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbFinishBackground.Location = New System.Drawing.Point(0, 0)
        Me.gbFinishBackground.Name = "gbFinishBackground"
        Me.gbFinishBackground.Size = New System.Drawing.Size(442, 255)
        Me.gbFinishBackground.TabIndex = 12
        Me.gbFinishBackground.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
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
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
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
        'accountProgressPage
        '
        Me.accountProgressPage.Controls.Add(Me.gridItemsResult)
        Me.accountProgressPage.Controls.Add(Me.lblAccountsProgress)
        Me.accountProgressPage.Controls.Add(Me.pbItemsProgress)
        Me.accountProgressPage.Controls.Add(Me.lblItemsResult)
        Me.accountProgressPage.Location = New System.Drawing.Point(0, 0)
        Me.accountProgressPage.Name = "accountProgressPage"
        Me.accountProgressPage.PageHeaderImage = Nothing
        Me.accountProgressPage.Size = New System.Drawing.Size(428, 208)
        Me.accountProgressPage.Style = WellaBex.Application.WizardPageStyle.Custom
        Me.accountProgressPage.TabIndex = 19
        Me.accountProgressPage.Title = ""
        '
        'gridItemsResult
        '
        Me.gridItemsResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        gridItemsResult_DesignTimeLayout.LayoutString = "<GridEXLayoutData><RootTable><GroupCondition /></RootTable></GridEXLayoutData>"
        Me.gridItemsResult.DesignTimeLayout = gridItemsResult_DesignTimeLayout
        Me.gridItemsResult.GroupByBoxVisible = False
        Me.gridItemsResult.Location = New System.Drawing.Point(12, 71)
        Me.gridItemsResult.Name = "gridItemsResult"
        Me.gridItemsResult.Size = New System.Drawing.Size(404, 121)
        Me.gridItemsResult.TabIndex = 6
        '
        'lblAccountsProgress
        '
        Me.lblAccountsProgress.AutoSize = True
        Me.lblAccountsProgress.Location = New System.Drawing.Point(12, 9)
        Me.lblAccountsProgress.Name = "lblAccountsProgress"
        Me.lblAccountsProgress.Size = New System.Drawing.Size(118, 13)
        Me.lblAccountsProgress.TabIndex = 4
        Me.lblAccountsProgress.Text = "Items Import Progress:"
        '
        'pbItemsProgress
        '
        Me.pbItemsProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbItemsProgress.Location = New System.Drawing.Point(12, 25)
        Me.pbItemsProgress.Maximum = 1000000
        Me.pbItemsProgress.Name = "pbItemsProgress"
        Me.pbItemsProgress.Size = New System.Drawing.Size(404, 18)
        Me.pbItemsProgress.Step = 50000
        Me.pbItemsProgress.TabIndex = 3
        '
        'lblItemsResult
        '
        Me.lblItemsResult.AutoSize = True
        Me.lblItemsResult.Location = New System.Drawing.Point(12, 55)
        Me.lblItemsResult.Name = "lblItemsResult"
        Me.lblItemsResult.Size = New System.Drawing.Size(41, 13)
        Me.lblItemsResult.TabIndex = 5
        Me.lblItemsResult.Text = "Result:"
        '
        'itemMappingPage
        '
        Me.itemMappingPage.Controls.Add(Me.Label6)
        Me.itemMappingPage.Controls.Add(Me.cmbGroupSeperator)
        Me.itemMappingPage.Controls.Add(Me.Label5)
        Me.itemMappingPage.Controls.Add(Me.cmbItemMappingTable)
        Me.itemMappingPage.Controls.Add(Me.gridItemMapping)
        Me.itemMappingPage.Controls.Add(Me.PictureBox8)
        Me.itemMappingPage.Controls.Add(Me.Label4)
        Me.itemMappingPage.Dock = System.Windows.Forms.DockStyle.Top
        Me.itemMappingPage.Location = New System.Drawing.Point(0, 0)
        Me.itemMappingPage.Name = "itemMappingPage"
        Me.itemMappingPage.PageHeaderImage = Nothing
        Me.itemMappingPage.Size = New System.Drawing.Size(442, 255)
        Me.itemMappingPage.Style = WellaBex.Application.WizardPageStyle.Custom
        Me.itemMappingPage.TabIndex = 0
        Me.itemMappingPage.Title = ""
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(267, 228)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(107, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Group field separtor:"
        '
        'cmbGroupSeperator
        '
        Me.cmbGroupSeperator.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        UIComboBoxItem1.FormatStyle.Alpha = 0
        UIComboBoxItem1.IsSeparator = False
        UIComboBoxItem1.Text = "/"
        UIComboBoxItem1.Value = "/"
        UIComboBoxItem2.FormatStyle.Alpha = 0
        UIComboBoxItem2.IsSeparator = False
        UIComboBoxItem2.Text = "\"
        UIComboBoxItem2.Value = "\"
        UIComboBoxItem3.FormatStyle.Alpha = 0
        UIComboBoxItem3.IsSeparator = False
        UIComboBoxItem3.Text = "|"
        UIComboBoxItem3.Value = "|"
        UIComboBoxItem4.FormatStyle.Alpha = 0
        UIComboBoxItem4.IsSeparator = False
        UIComboBoxItem4.Text = ">"
        UIComboBoxItem4.Value = ">"
        UIComboBoxItem5.FormatStyle.Alpha = 0
        UIComboBoxItem5.IsSeparator = False
        UIComboBoxItem5.Text = "<"
        UIComboBoxItem5.Value = "<"
        UIComboBoxItem6.FormatStyle.Alpha = 0
        UIComboBoxItem6.IsSeparator = False
        UIComboBoxItem6.Text = ":"
        UIComboBoxItem6.Value = ":"
        UIComboBoxItem7.FormatStyle.Alpha = 0
        UIComboBoxItem7.IsSeparator = False
        UIComboBoxItem7.Text = ";"
        UIComboBoxItem7.Value = ";"
        Me.cmbGroupSeperator.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UIComboBoxItem1, UIComboBoxItem2, UIComboBoxItem3, UIComboBoxItem4, UIComboBoxItem5, UIComboBoxItem6, UIComboBoxItem7})
        Me.cmbGroupSeperator.Location = New System.Drawing.Point(380, 224)
        Me.cmbGroupSeperator.Name = "cmbGroupSeperator"
        Me.cmbGroupSeperator.SelectedIndex = 0
        Me.cmbGroupSeperator.Size = New System.Drawing.Size(50, 21)
        Me.cmbGroupSeperator.TabIndex = 4
        Me.cmbGroupSeperator.Text = "/"
        Me.cmbGroupSeperator.TextAlignment = Janus.Windows.EditControls.TextAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(152, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Select Sheet:"
        '
        'cmbItemMappingTable
        '
        Me.cmbItemMappingTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbItemMappingTable.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbItemMappingTable.Location = New System.Drawing.Point(226, 12)
        Me.cmbItemMappingTable.Name = "cmbItemMappingTable"
        Me.cmbItemMappingTable.Size = New System.Drawing.Size(204, 21)
        Me.cmbItemMappingTable.TabIndex = 1
        '
        'gridItemMapping
        '
        Me.gridItemMapping.AllowCardSizing = False
        Me.gridItemMapping.AllowColumnDrag = False
        Me.gridItemMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridItemMapping.ColumnAutoResize = True
        gridItemMapping_DesignTimeLayout.LayoutString = resources.GetString("gridItemMapping_DesignTimeLayout.LayoutString")
        Me.gridItemMapping.DesignTimeLayout = gridItemMapping_DesignTimeLayout
        Me.gridItemMapping.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.gridItemMapping.GroupByBoxVisible = False
        Me.gridItemMapping.Location = New System.Drawing.Point(154, 52)
        Me.gridItemMapping.Name = "gridItemMapping"
        Me.gridItemMapping.Size = New System.Drawing.Size(276, 166)
        Me.gridItemMapping.TabIndex = 3
        '
        'PictureBox8
        '
        Me.PictureBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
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
        Me.Label4.Location = New System.Drawing.Point(153, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(105, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Item Mapping Table:"
        '
        'dbfPage
        '
        Me.dbfPage.Controls.Add(Me.DbfFileConnectionControl1)
        Me.dbfPage.Controls.Add(Me.PictureBox7)
        Me.dbfPage.Location = New System.Drawing.Point(0, 0)
        Me.dbfPage.Name = "dbfPage"
        Me.dbfPage.PageHeaderImage = Nothing
        Me.dbfPage.Size = New System.Drawing.Size(442, 255)
        Me.dbfPage.Style = WellaBex.Application.WizardPageStyle.Custom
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
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox7.TabIndex = 2
        Me.PictureBox7.TabStop = False
        '
        'accessPage
        '
        Me.accessPage.Controls.Add(Me.AccessFileConnectionControl1)
        Me.accessPage.Controls.Add(Me.PictureBox6)
        Me.accessPage.Location = New System.Drawing.Point(0, 0)
        Me.accessPage.Name = "accessPage"
        Me.accessPage.PageHeaderImage = Nothing
        Me.accessPage.Size = New System.Drawing.Size(442, 255)
        Me.accessPage.Style = WellaBex.Application.WizardPageStyle.Custom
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
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox6.TabIndex = 1
        Me.PictureBox6.TabStop = False
        '
        'excelPage
        '
        Me.excelPage.Controls.Add(Me.Label2)
        Me.excelPage.Controls.Add(Me.txtExcelFileName)
        Me.excelPage.Controls.Add(Me.btnBrowseExcel)
        Me.excelPage.Controls.Add(Me.PictureBox5)
        Me.excelPage.Location = New System.Drawing.Point(0, 0)
        Me.excelPage.Name = "excelPage"
        Me.excelPage.PageHeaderImage = Nothing
        Me.excelPage.Size = New System.Drawing.Size(442, 255)
        Me.excelPage.Style = WellaBex.Application.WizardPageStyle.Custom
        Me.excelPage.TabIndex = 0
        Me.excelPage.Title = ""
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
        Me.txtExcelFileName.Size = New System.Drawing.Size(190, 21)
        Me.txtExcelFileName.TabIndex = 1
        '
        'btnBrowseExcel
        '
        Me.btnBrowseExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseExcel.Location = New System.Drawing.Point(352, 28)
        Me.btnBrowseExcel.Name = "btnBrowseExcel"
        Me.btnBrowseExcel.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseExcel.TabIndex = 2
        Me.btnBrowseExcel.Text = "Browse"
        '
        'PictureBox5
        '
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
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
        Me.sqlFilePage.Size = New System.Drawing.Size(442, 255)
        Me.sqlFilePage.Style = WellaBex.Application.WizardPageStyle.Custom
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
        Me.pictureBox3.Image = CType(resources.GetObject("pictureBox3.Image"), System.Drawing.Image)
        Me.pictureBox3.Location = New System.Drawing.Point(12, 12)
        Me.pictureBox3.Name = "pictureBox3"
        Me.pictureBox3.Size = New System.Drawing.Size(129, 229)
        Me.pictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBox3.TabIndex = 1
        Me.pictureBox3.TabStop = False
        '
        'sqlServerPage
        '
        Me.sqlServerPage.Controls.Add(Me.pictureBox2)
        Me.sqlServerPage.Controls.Add(Me.SqlServerConnectionControl1)
        Me.sqlServerPage.Location = New System.Drawing.Point(0, 0)
        Me.sqlServerPage.Name = "sqlServerPage"
        Me.sqlServerPage.PageHeaderImage = Nothing
        Me.sqlServerPage.Size = New System.Drawing.Size(442, 255)
        Me.sqlServerPage.Style = WellaBex.Application.WizardPageStyle.Custom
        Me.sqlServerPage.TabIndex = 11
        Me.sqlServerPage.Title = ""
        '
        'pictureBox2
        '
        Me.pictureBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureBox2.Image = CType(resources.GetObject("pictureBox2.Image"), System.Drawing.Image)
        Me.pictureBox2.Location = New System.Drawing.Point(12, 12)
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Size = New System.Drawing.Size(129, 229)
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
        Me.sqlSelectPage.Size = New System.Drawing.Size(442, 255)
        Me.sqlSelectPage.Style = WellaBex.Application.WizardPageStyle.Custom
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
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(129, 229)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 1
        Me.PictureBox4.TabStop = False
        '
        'ImportItemsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 303)
        Me.Controls.Add(Me.gbBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ImportItemsForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Wizard"
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBackground.ResumeLayout(False)
        Me.wizard1.ResumeLayout(False)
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
        Me.accountProgressPage.ResumeLayout(False)
        Me.accountProgressPage.PerformLayout()
        CType(Me.gridItemsResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.itemMappingPage.ResumeLayout(False)
        Me.itemMappingPage.PerformLayout()
        CType(Me.gridItemMapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dbfPage.ResumeLayout(False)
        Me.dbfPage.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.accessPage.ResumeLayout(False)
        Me.accessPage.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.excelPage.ResumeLayout(False)
        Me.excelPage.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sqlFilePage.ResumeLayout(False)
        Me.sqlFilePage.PerformLayout()
        CType(Me.pictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sqlServerPage.ResumeLayout(False)
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sqlSelectPage.ResumeLayout(False)
        Me.sqlSelectPage.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wizard1 As Wizard
    Friend WithEvents startPage As WizardPage
    Friend WithEvents sqlServerPage As WizardPage
    Friend WithEvents sqlFilePage As WizardPage
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents groupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents pictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lvImportType As System.Windows.Forms.ListView
    Friend WithEvents columnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents pictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents SqlServerConnectionControl1 As SQLServerConnectionControl
    Friend WithEvents sqlSelectPage As WizardPage
    Friend WithEvents rdbSqlFile As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents rdbSqlServer As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents excelPage As WizardPage
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents accessPage As WizardPage
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents dbfPage As WizardPage
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents btnBrowseExcel As Janus.Windows.EditControls.UIButton
    Friend WithEvents SqlDatabaseFileConnectionControl1 As SQLDatabaseFileConnectionControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtExcelFileName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents AccessFileConnectionControl1 As AccessFileConnectionControl
    Friend WithEvents DbfFileConnectionControl1 As DbfFileConnectionControl
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents itemMappingPage As WizardPage
    Friend WithEvents accountProgressPage As WizardPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbItemMappingTable As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents gridItemMapping As WellaBex.WinControls.SafeGridEX
    Friend WithEvents gridItemsResult As WellaBex.WinControls.SafeGridEX
    Friend WithEvents lblAccountsProgress As System.Windows.Forms.Label
    Friend WithEvents pbItemsProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblItemsResult As System.Windows.Forms.Label
    Friend WithEvents bgItemsWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents finishPage As WizardPage
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents gbBackground As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents gbFinishBackground As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbGroupSeperator As Janus.Windows.EditControls.UIComboBox
End Class
