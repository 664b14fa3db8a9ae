<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountDataControl
    Inherits SafeUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.txtCompanyPhone = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblAccount = New System.Windows.Forms.Label()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.lblWebsite = New System.Windows.Forms.Label()
        Me.txtWebsite = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblCreationCaption = New System.Windows.Forms.Label()
        Me.lblCreation = New System.Windows.Forms.Label()
        Me.lblLastEditCaption = New System.Windows.Forms.Label()
        Me.lblLastEdit = New System.Windows.Forms.Label()
        Me.SplitContainerTop = New System.Windows.Forms.SplitContainer()
        Me.PriceLevelComboBox = New WellaBex.Application.NamedObjectsComboBox()
        Me.lblPriceLevel = New System.Windows.Forms.Label()
        Me.LeadSourcesComboBox = New WellaBex.Application.LeadSourcesComboBox()
        Me.chbIsShared = New Janus.Windows.EditControls.UICheckBox()
        Me.cmbOwner = New WellaBex.Application.AssignedToComboBox()
        Me.SplitContainerPermissions = New System.Windows.Forms.SplitContainer()
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.selShared = New WellaBex.Application.SelectUserPermissions()
        Me.panelAccountName = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAccountNumber = New System.Windows.Forms.Label()
        Me.txtAccount = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtAccountSite = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblSiteSep = New System.Windows.Forms.Label()
        Me.MultiCategories2 = New WellaBex.Application.AccountType2CheckedComboBox()
        Me.MultiCategories1 = New WellaBex.Application.AccountType1CheckedComboBox()
        Me.lblAccountType1 = New System.Windows.Forms.Label()
        Me.lblOwner = New System.Windows.Forms.Label()
        Me.lblLeadSource = New System.Windows.Forms.Label()
        Me.lblAccountType2 = New System.Windows.Forms.Label()
        Me.gbBill = New Janus.Windows.EditControls.UIGroupBox()
        Me.BtAddress = New WellaBex.Application.AddressBoxGeneric()
        Me.lblBt = New System.Windows.Forms.Label()
        Me.chkSelectBt = New Janus.Windows.EditControls.UICheckBox()
        Me.chkHasShipTo = New Janus.Windows.EditControls.UICheckBox()
        Me.gbShip = New Janus.Windows.EditControls.UIGroupBox()
        Me.StAddress = New WellaBex.Application.AddressBoxGeneric()
        Me.lblSt = New System.Windows.Forms.Label()
        Me.chkSelectSt = New Janus.Windows.EditControls.UICheckBox()
        Me.LeadBox = New WellaBex.Application.LeadBox()
        Me.lblLead = New System.Windows.Forms.Label()
        Me.pnlBottom = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.SplitContainerTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerTop.Panel1.SuspendLayout()
        Me.SplitContainerTop.Panel2.SuspendLayout()
        Me.SplitContainerTop.SuspendLayout()
        CType(Me.SplitContainerPermissions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerPermissions.Panel1.SuspendLayout()
        Me.SplitContainerPermissions.Panel2.SuspendLayout()
        Me.SplitContainerPermissions.SuspendLayout()
        Me.panelAccountName.SuspendLayout()
        CType(Me.gbBill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBill.SuspendLayout()
        CType(Me.gbShip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbShip.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtCompanyPhone
        '
        Me.txtCompanyPhone.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCompanyPhone.Location = New System.Drawing.Point(86, 32)
        Me.txtCompanyPhone.MaxLength = 32
        Me.txtCompanyPhone.Name = "txtCompanyPhone"
        Me.txtCompanyPhone.Size = New System.Drawing.Size(409, 20)
        Me.txtCompanyPhone.TabIndex = 1
        '
        'lblAccount
        '
        Me.lblAccount.AutoSize = True
        Me.lblAccount.BackColor = System.Drawing.Color.Transparent
        Me.lblAccount.Location = New System.Drawing.Point(30, 10)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(47, 13)
        Me.lblAccount.TabIndex = 0
        Me.lblAccount.Text = "Account"
        '
        'lblPhone
        '
        Me.lblPhone.AutoSize = True
        Me.lblPhone.BackColor = System.Drawing.Color.Transparent
        Me.lblPhone.Location = New System.Drawing.Point(39, 36)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(38, 13)
        Me.lblPhone.TabIndex = 2
        Me.lblPhone.Text = "Phone"
        '
        'lblWebsite
        '
        Me.lblWebsite.AutoSize = True
        Me.lblWebsite.BackColor = System.Drawing.Color.Transparent
        Me.lblWebsite.Location = New System.Drawing.Point(31, 62)
        Me.lblWebsite.Name = "lblWebsite"
        Me.lblWebsite.Size = New System.Drawing.Size(46, 13)
        Me.lblWebsite.TabIndex = 4
        Me.lblWebsite.Text = "Website"
        '
        'txtWebsite
        '
        Me.txtWebsite.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWebsite.Location = New System.Drawing.Point(86, 57)
        Me.txtWebsite.MaxLength = 255
        Me.txtWebsite.Name = "txtWebsite"
        Me.txtWebsite.Size = New System.Drawing.Size(409, 20)
        Me.txtWebsite.TabIndex = 3
        '
        'lblCreationCaption
        '
        Me.lblCreationCaption.AutoSize = True
        Me.lblCreationCaption.BackColor = System.Drawing.Color.Transparent
        Me.lblCreationCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblCreationCaption.Location = New System.Drawing.Point(3, 0)
        Me.lblCreationCaption.Name = "lblCreationCaption"
        Me.lblCreationCaption.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblCreationCaption.Size = New System.Drawing.Size(49, 18)
        Me.lblCreationCaption.TabIndex = 21
        Me.lblCreationCaption.Text = "Creation:"
        '
        'lblCreation
        '
        Me.lblCreation.AutoSize = True
        Me.lblCreation.BackColor = System.Drawing.Color.Transparent
        Me.lblCreation.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblCreation.Location = New System.Drawing.Point(58, 0)
        Me.lblCreation.Name = "lblCreation"
        Me.lblCreation.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblCreation.Size = New System.Drawing.Size(125, 18)
        Me.lblCreation.TabIndex = 22
        Me.lblCreation.Text = "12/30/2010 12:55:55 AM"
        '
        'lblLastEditCaption
        '
        Me.lblLastEditCaption.AutoSize = True
        Me.lblLastEditCaption.BackColor = System.Drawing.Color.Transparent
        Me.lblLastEditCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblLastEditCaption.Location = New System.Drawing.Point(189, 0)
        Me.lblLastEditCaption.Name = "lblLastEditCaption"
        Me.lblLastEditCaption.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblLastEditCaption.Size = New System.Drawing.Size(51, 18)
        Me.lblLastEditCaption.TabIndex = 23
        Me.lblLastEditCaption.Text = "Last Edit:"
        '
        'lblLastEdit
        '
        Me.lblLastEdit.AutoSize = True
        Me.lblLastEdit.BackColor = System.Drawing.Color.Transparent
        Me.lblLastEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblLastEdit.Location = New System.Drawing.Point(246, 0)
        Me.lblLastEdit.Name = "lblLastEdit"
        Me.lblLastEdit.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblLastEdit.Size = New System.Drawing.Size(125, 18)
        Me.lblLastEdit.TabIndex = 24
        Me.lblLastEdit.Text = "12/30/2010 12:55:55 AM"
        '
        'SplitContainerTop
        '
        Me.SplitContainerTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerTop.IsSplitterFixed = True
        Me.SplitContainerTop.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerTop.Name = "SplitContainerTop"
        '
        'SplitContainerTop.Panel1
        '
        Me.SplitContainerTop.Panel1.Controls.Add(Me.PriceLevelComboBox)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.lblPriceLevel)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.LeadSourcesComboBox)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.chbIsShared)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.cmbOwner)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.SplitContainerPermissions)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.panelAccountName)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.MultiCategories2)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.MultiCategories1)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.lblAccountType1)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.lblOwner)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.lblLeadSource)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.lblAccountType2)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.lblWebsite)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.lblPhone)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.lblAccount)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.txtCompanyPhone)
        Me.SplitContainerTop.Panel1.Controls.Add(Me.txtWebsite)
        '
        'SplitContainerTop.Panel2
        '
        Me.SplitContainerTop.Panel2.Controls.Add(Me.gbBill)
        Me.SplitContainerTop.Panel2.Controls.Add(Me.chkHasShipTo)
        Me.SplitContainerTop.Panel2.Controls.Add(Me.gbShip)
        Me.SplitContainerTop.Size = New System.Drawing.Size(825, 346)
        Me.SplitContainerTop.SplitterDistance = 508
        Me.SplitContainerTop.TabIndex = 0
        '
        'PriceLevelComboBox
        '
        Me.PriceLevelComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PriceLevelComboBox.Location = New System.Drawing.Point(375, 157)
        Me.PriceLevelComboBox.Name = "PriceLevelComboBox"
        Me.PriceLevelComboBox.NullValueText = Nothing
        Me.PriceLevelComboBox.Size = New System.Drawing.Size(120, 23)
        Me.PriceLevelComboBox.TabIndex = 52
        Me.PriceLevelComboBox.TabStop = False
        '
        'lblPriceLevel
        '
        Me.lblPriceLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPriceLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblPriceLevel.Location = New System.Drawing.Point(328, 157)
        Me.lblPriceLevel.Name = "lblPriceLevel"
        Me.lblPriceLevel.Size = New System.Drawing.Size(41, 21)
        Me.lblPriceLevel.TabIndex = 51
        Me.lblPriceLevel.Text = "Price"
        Me.lblPriceLevel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LeadSourcesComboBox
        '
        Me.LeadSourcesComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LeadSourcesComboBox.Location = New System.Drawing.Point(86, 156)
        Me.LeadSourcesComboBox.Name = "LeadSourcesComboBox"
        Me.LeadSourcesComboBox.NullValueText = Nothing
        Me.LeadSourcesComboBox.Size = New System.Drawing.Size(236, 23)
        Me.LeadSourcesComboBox.TabIndex = 24
        Me.LeadSourcesComboBox.TabStop = False
        '
        'chbIsShared
        '
        Me.chbIsShared.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chbIsShared.BackColor = System.Drawing.Color.Transparent
        Me.chbIsShared.Checked = True
        Me.chbIsShared.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbIsShared.Location = New System.Drawing.Point(348, 131)
        Me.chbIsShared.Name = "chbIsShared"
        Me.chbIsShared.Size = New System.Drawing.Size(58, 18)
        Me.chbIsShared.TabIndex = 23
        Me.chbIsShared.Text = "Shared"
        Me.chbIsShared.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmbOwner
        '
        Me.cmbOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOwner.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbOwner.Location = New System.Drawing.Point(86, 130)
        Me.cmbOwner.Name = "cmbOwner"
        Me.cmbOwner.Size = New System.Drawing.Size(236, 20)
        Me.cmbOwner.Sorted = True
        Me.cmbOwner.TabIndex = 22
        Me.cmbOwner.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'SplitContainerPermissions
        '
        Me.SplitContainerPermissions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainerPermissions.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainerPermissions.Location = New System.Drawing.Point(3, 185)
        Me.SplitContainerPermissions.Name = "SplitContainerPermissions"
        '
        'SplitContainerPermissions.Panel1
        '
        Me.SplitContainerPermissions.Panel1.Controls.Add(Me.txtDescription)
        Me.SplitContainerPermissions.Panel1.Controls.Add(Me.lblDescription)
        '
        'SplitContainerPermissions.Panel2
        '
        Me.SplitContainerPermissions.Panel2.Controls.Add(Me.selShared)
        Me.SplitContainerPermissions.Size = New System.Drawing.Size(498, 158)
        Me.SplitContainerPermissions.SplitterDistance = 284
        Me.SplitContainerPermissions.TabIndex = 50
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.AcceptsTab = True
        Me.txtDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDescription.Location = New System.Drawing.Point(0, 13)
        Me.txtDescription.MaxLength = 2048
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDescription.Size = New System.Drawing.Size(284, 145)
        Me.txtDescription.TabIndex = 22
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescription.Location = New System.Drawing.Point(0, 0)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(60, 13)
        Me.lblDescription.TabIndex = 20
        Me.lblDescription.Text = "Description"
        '
        'selShared
        '
        Me.selShared.AccessLevel = CType((WellaBex.BusinessLayer.AccessPermissionLevels.AdminAndMe Or WellaBex.BusinessLayer.AccessPermissionLevels.Other), WellaBex.BusinessLayer.AccessPermissionLevels)
        Me.selShared.Dock = System.Windows.Forms.DockStyle.Fill
        Me.selShared.EditIds = New System.Guid("00000000-0000-0000-0000-000000000000")
        Me.selShared.Location = New System.Drawing.Point(0, 0)
        Me.selShared.Name = "selShared"
        Me.selShared.Size = New System.Drawing.Size(210, 158)
        Me.selShared.TabIndex = 0
        '
        'panelAccountName
        '
        Me.panelAccountName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelAccountName.ColumnCount = 4
        Me.panelAccountName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.0!))
        Me.panelAccountName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.panelAccountName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.panelAccountName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.panelAccountName.Controls.Add(Me.lblAccountNumber, 1, 0)
        Me.panelAccountName.Controls.Add(Me.txtAccount, 0, 0)
        Me.panelAccountName.Controls.Add(Me.txtAccountSite, 3, 0)
        Me.panelAccountName.Controls.Add(Me.lblSiteSep, 2, 0)
        Me.panelAccountName.Location = New System.Drawing.Point(86, 8)
        Me.panelAccountName.Margin = New System.Windows.Forms.Padding(0)
        Me.panelAccountName.Name = "panelAccountName"
        Me.panelAccountName.RowCount = 1
        Me.panelAccountName.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.panelAccountName.Size = New System.Drawing.Size(409, 20)
        Me.panelAccountName.TabIndex = 0
        '
        'lblAccountNumber
        '
        Me.lblAccountNumber.AutoSize = True
        Me.lblAccountNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblAccountNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAccountNumber.Location = New System.Drawing.Point(246, 1)
        Me.lblAccountNumber.Margin = New System.Windows.Forms.Padding(0, 1, 5, 0)
        Me.lblAccountNumber.Name = "lblAccountNumber"
        Me.lblAccountNumber.Size = New System.Drawing.Size(70, 19)
        Me.lblAccountNumber.TabIndex = 2
        '
        'txtAccount
        '
        Me.txtAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccount.Location = New System.Drawing.Point(0, 0)
        Me.txtAccount.Margin = New System.Windows.Forms.Padding(0)
        Me.txtAccount.MaxLength = 48
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.Size = New System.Drawing.Size(246, 20)
        Me.txtAccount.TabIndex = 0
        '
        'txtAccountSite
        '
        Me.txtAccountSite.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccountSite.Location = New System.Drawing.Point(354, 0)
        Me.txtAccountSite.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.txtAccountSite.MaxLength = 15
        Me.txtAccountSite.Name = "txtAccountSite"
        Me.txtAccountSite.Size = New System.Drawing.Size(55, 20)
        Me.txtAccountSite.TabIndex = 1
        '
        'lblSiteSep
        '
        Me.lblSiteSep.AutoSize = True
        Me.lblSiteSep.BackColor = System.Drawing.Color.Transparent
        Me.lblSiteSep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSiteSep.Location = New System.Drawing.Point(321, 1)
        Me.lblSiteSep.Margin = New System.Windows.Forms.Padding(0, 1, 5, 0)
        Me.lblSiteSep.Name = "lblSiteSep"
        Me.lblSiteSep.Size = New System.Drawing.Size(25, 19)
        Me.lblSiteSep.TabIndex = 0
        Me.lblSiteSep.Text = "Site"
        Me.lblSiteSep.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MultiCategories2
        '
        Me.MultiCategories2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MultiCategories2.AutoSize = True
        Me.MultiCategories2.DisplayMember = "Name"
        Me.MultiCategories2.Location = New System.Drawing.Point(86, 107)
        Me.MultiCategories2.Name = "MultiCategories2"
        Me.MultiCategories2.Size = New System.Drawing.Size(409, 20)
        Me.MultiCategories2.TabIndex = 5
        Me.MultiCategories2.ValueMember = "AccountProductId"
        '
        'MultiCategories1
        '
        Me.MultiCategories1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MultiCategories1.AutoSize = True
        Me.MultiCategories1.DisplayMember = "Name"
        Me.MultiCategories1.Location = New System.Drawing.Point(86, 82)
        Me.MultiCategories1.Name = "MultiCategories1"
        Me.MultiCategories1.Size = New System.Drawing.Size(409, 20)
        Me.MultiCategories1.TabIndex = 4
        Me.MultiCategories1.ValueMember = "AccountTypeId"
        '
        'lblAccountType1
        '
        Me.lblAccountType1.AutoEllipsis = True
        Me.lblAccountType1.Location = New System.Drawing.Point(7, 85)
        Me.lblAccountType1.Name = "lblAccountType1"
        Me.lblAccountType1.Size = New System.Drawing.Size(70, 13)
        Me.lblAccountType1.TabIndex = 0
        Me.lblAccountType1.Text = "Category1"
        Me.lblAccountType1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOwner
        '
        Me.lblOwner.AutoEllipsis = True
        Me.lblOwner.Location = New System.Drawing.Point(7, 133)
        Me.lblOwner.Name = "lblOwner"
        Me.lblOwner.Size = New System.Drawing.Size(70, 13)
        Me.lblOwner.TabIndex = 2
        Me.lblOwner.Text = "Owner"
        Me.lblOwner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLeadSource
        '
        Me.lblLeadSource.AutoEllipsis = True
        Me.lblLeadSource.Location = New System.Drawing.Point(7, 157)
        Me.lblLeadSource.Name = "lblLeadSource"
        Me.lblLeadSource.Size = New System.Drawing.Size(70, 13)
        Me.lblLeadSource.TabIndex = 2
        Me.lblLeadSource.Text = "Lead Source"
        Me.lblLeadSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAccountType2
        '
        Me.lblAccountType2.AutoEllipsis = True
        Me.lblAccountType2.Location = New System.Drawing.Point(7, 110)
        Me.lblAccountType2.Name = "lblAccountType2"
        Me.lblAccountType2.Size = New System.Drawing.Size(70, 13)
        Me.lblAccountType2.TabIndex = 2
        Me.lblAccountType2.Text = "Category2"
        Me.lblAccountType2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbBill
        '
        Me.gbBill.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbBill.BackColor = System.Drawing.Color.Transparent
        Me.gbBill.Controls.Add(Me.BtAddress)
        Me.gbBill.Controls.Add(Me.lblBt)
        Me.gbBill.Controls.Add(Me.chkSelectBt)
        Me.gbBill.Location = New System.Drawing.Point(3, 3)
        Me.gbBill.Name = "gbBill"
        Me.gbBill.Size = New System.Drawing.Size(307, 164)
        Me.gbBill.TabIndex = 6
        Me.gbBill.Text = "Billing"
        Me.gbBill.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'BtAddress
        '
        Me.BtAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtAddress.Location = New System.Drawing.Point(1, 30)
        Me.BtAddress.Name = "BtAddress"
        Me.BtAddress.Size = New System.Drawing.Size(300, 120)
        Me.BtAddress.TabIndex = 1
        '
        'lblBt
        '
        Me.lblBt.BackColor = System.Drawing.Color.Transparent
        Me.lblBt.Location = New System.Drawing.Point(9, 13)
        Me.lblBt.Name = "lblBt"
        Me.lblBt.Size = New System.Drawing.Size(51, 13)
        Me.lblBt.TabIndex = 4
        Me.lblBt.Text = "Bill to"
        Me.lblBt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSelectBt
        '
        Me.chkSelectBt.Location = New System.Drawing.Point(66, 11)
        Me.chkSelectBt.Name = "chkSelectBt"
        Me.chkSelectBt.Size = New System.Drawing.Size(166, 20)
        Me.chkSelectBt.TabIndex = 5
        Me.chkSelectBt.Text = "Select as default"
        Me.chkSelectBt.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkHasShipTo
        '
        Me.chkHasShipTo.Location = New System.Drawing.Point(69, 169)
        Me.chkHasShipTo.Name = "chkHasShipTo"
        Me.chkHasShipTo.Size = New System.Drawing.Size(166, 20)
        Me.chkHasShipTo.TabIndex = 7
        Me.chkHasShipTo.Text = "Different ship to address"
        Me.chkHasShipTo.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'gbShip
        '
        Me.gbShip.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbShip.BackColor = System.Drawing.Color.Transparent
        Me.gbShip.Controls.Add(Me.StAddress)
        Me.gbShip.Controls.Add(Me.lblSt)
        Me.gbShip.Controls.Add(Me.chkSelectSt)
        Me.gbShip.Enabled = False
        Me.gbShip.Location = New System.Drawing.Point(3, 185)
        Me.gbShip.Name = "gbShip"
        Me.gbShip.Size = New System.Drawing.Size(307, 164)
        Me.gbShip.TabIndex = 9
        Me.gbShip.Text = "Shipping"
        Me.gbShip.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'StAddress
        '
        Me.StAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StAddress.Location = New System.Drawing.Point(1, 29)
        Me.StAddress.Name = "StAddress"
        Me.StAddress.Size = New System.Drawing.Size(300, 120)
        Me.StAddress.TabIndex = 1
        '
        'lblSt
        '
        Me.lblSt.BackColor = System.Drawing.Color.Transparent
        Me.lblSt.Location = New System.Drawing.Point(9, 13)
        Me.lblSt.Name = "lblSt"
        Me.lblSt.Size = New System.Drawing.Size(51, 13)
        Me.lblSt.TabIndex = 4
        Me.lblSt.Text = "Ship to"
        Me.lblSt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSelectSt
        '
        Me.chkSelectSt.Location = New System.Drawing.Point(66, 12)
        Me.chkSelectSt.Name = "chkSelectSt"
        Me.chkSelectSt.Size = New System.Drawing.Size(166, 20)
        Me.chkSelectSt.TabIndex = 5
        Me.chkSelectSt.Text = "Select as default"
        Me.chkSelectSt.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'LeadBox
        '
        Me.LeadBox.Enabled = False
        Me.LeadBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.LeadBox.Location = New System.Drawing.Point(417, 3)
        Me.LeadBox.Name = "LeadBox"
        Me.LeadBox.Size = New System.Drawing.Size(305, 18)
        Me.LeadBox.TabIndex = 24
        '
        'lblLead
        '
        Me.lblLead.AutoSize = True
        Me.lblLead.BackColor = System.Drawing.Color.Transparent
        Me.lblLead.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblLead.Location = New System.Drawing.Point(377, 0)
        Me.lblLead.Name = "lblLead"
        Me.lblLead.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblLead.Size = New System.Drawing.Size(34, 18)
        Me.lblLead.TabIndex = 23
        Me.lblLead.Text = "Lead:"
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.lblCreationCaption)
        Me.pnlBottom.Controls.Add(Me.lblCreation)
        Me.pnlBottom.Controls.Add(Me.lblLastEditCaption)
        Me.pnlBottom.Controls.Add(Me.lblLastEdit)
        Me.pnlBottom.Controls.Add(Me.lblLead)
        Me.pnlBottom.Controls.Add(Me.LeadBox)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 346)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(825, 24)
        Me.pnlBottom.TabIndex = 25
        '
        'AccountDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainerTop)
        Me.Controls.Add(Me.pnlBottom)
        Me.Name = "AccountDataControl"
        Me.Size = New System.Drawing.Size(825, 370)
        Me.SplitContainerTop.Panel1.ResumeLayout(False)
        Me.SplitContainerTop.Panel1.PerformLayout()
        Me.SplitContainerTop.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerTop.ResumeLayout(False)
        Me.SplitContainerPermissions.Panel1.ResumeLayout(False)
        Me.SplitContainerPermissions.Panel1.PerformLayout()
        Me.SplitContainerPermissions.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerPermissions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerPermissions.ResumeLayout(False)
        Me.panelAccountName.ResumeLayout(False)
        Me.panelAccountName.PerformLayout()
        CType(Me.gbBill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBill.ResumeLayout(False)
        CType(Me.gbShip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbShip.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblAccount As System.Windows.Forms.Label
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents lblWebsite As System.Windows.Forms.Label
    Friend WithEvents txtCompanyPhone As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtWebsite As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblCreationCaption As System.Windows.Forms.Label
    Friend WithEvents lblCreation As System.Windows.Forms.Label
    Friend WithEvents lblLastEditCaption As System.Windows.Forms.Label
    Friend WithEvents lblLastEdit As System.Windows.Forms.Label
    Friend WithEvents SplitContainerTop As System.Windows.Forms.SplitContainer
    Friend WithEvents txtAccount As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents MultiCategories1 As WellaBex.Application.AccountType1CheckedComboBox
    Friend WithEvents lblAccountType1 As System.Windows.Forms.Label
    Friend WithEvents MultiCategories2 As WellaBex.Application.AccountType2CheckedComboBox
    Friend WithEvents lblAccountType2 As System.Windows.Forms.Label
    Friend WithEvents panelAccountName As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtAccountSite As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblSiteSep As System.Windows.Forms.Label
    Friend WithEvents SplitContainerPermissions As System.Windows.Forms.SplitContainer
    Friend WithEvents chbIsShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cmbOwner As WellaBex.Application.AssignedToComboBox
    Friend WithEvents gbShip As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents StAddress As WellaBex.Application.AddressBoxGeneric
    Friend WithEvents lblSt As System.Windows.Forms.Label
    Friend WithEvents chkSelectSt As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents gbBill As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents BtAddress As WellaBex.Application.AddressBoxGeneric
    Friend WithEvents lblBt As System.Windows.Forms.Label
    Friend WithEvents chkSelectBt As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkHasShipTo As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents txtDescription As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents selShared As WellaBex.Application.SelectUserPermissions
    Friend WithEvents lblLeadSource As System.Windows.Forms.Label
    Friend WithEvents LeadBox As WellaBex.Application.LeadBox
    Friend WithEvents LeadSourcesComboBox As WellaBex.Application.LeadSourcesComboBox
    Friend WithEvents lblLead As System.Windows.Forms.Label
    Friend WithEvents PriceLevelComboBox As WellaBex.Application.NamedObjectsComboBox
    Friend WithEvents lblPriceLevel As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblAccountNumber As System.Windows.Forms.Label

End Class
