<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserDataControl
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
        Me.chbIsAdmin = New Janus.Windows.EditControls.UICheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPassword = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtTitle = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLastName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPhone = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtFirstName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtEmail = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtUserName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblProfile = New System.Windows.Forms.Label()
        Me.cmbReportsTo = New Janus.Windows.EditControls.UIComboBox()
        Me.chbIsActivitiesManager = New Janus.Windows.EditControls.UICheckBox()
        Me.chbIsSales = New Janus.Windows.EditControls.UICheckBox()
        Me.chbIsExecutive = New Janus.Windows.EditControls.UICheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.panelSaleDetail = New System.Windows.Forms.Panel()
        Me.cmbSaleRegion = New WellaBex.Application.SaleRegionsComboBox()
        Me.cmbProfile = New WellaBex.Application.ProfileComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlGroupContainer = New System.Windows.Forms.Panel()
        Me.pnlGroups = New System.Windows.Forms.Panel()
        Me.chkGroups = New WellaBex.Application.IdCheckedListBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.pnlTeams = New System.Windows.Forms.Panel()
        Me.cbTeams = New WellaBex.Application.IdCheckedListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbTeam = New WellaBex.Application.TeamsComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pnlSupervisesGroups = New System.Windows.Forms.Panel()
        Me.chkSupervisesGroups = New WellaBex.Application.IdCheckedListBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.chbIsInactive = New Janus.Windows.EditControls.UICheckBox()
        Me.cbTimezone = New WellaBex.Application.NamedObjectsComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlSupervisesUsers = New System.Windows.Forms.Panel()
        Me.chkSupervisesUsers = New WellaBex.Application.IdCheckedListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.panelSaleDetail.SuspendLayout
        Me.TableLayoutPanel1.SuspendLayout
        Me.pnlGroupContainer.SuspendLayout
        Me.pnlGroups.SuspendLayout
        Me.pnlTeams.SuspendLayout
        Me.Panel2.SuspendLayout
        Me.pnlSupervisesGroups.SuspendLayout
        Me.FlowLayoutPanel1.SuspendLayout
        Me.Panel1.SuspendLayout
        Me.pnlSupervisesUsers.SuspendLayout
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SplitContainer1.Panel1.SuspendLayout
        Me.SplitContainer1.SuspendLayout
        Me.SuspendLayout
        '
        'chbIsAdmin
        '
        Me.chbIsAdmin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.chbIsAdmin.Location = New System.Drawing.Point(3, 3)
        Me.chbIsAdmin.Name = "chbIsAdmin"
        Me.chbIsAdmin.Size = New System.Drawing.Size(58, 32)
        Me.chbIsAdmin.TabIndex = 14
        Me.chbIsAdmin.Text = "Admin"
        Me.chbIsAdmin.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(24, 65)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Reports To"
        '
        'Label6
        '
        Me.Label6.AutoSize = true
        Me.Label6.Location = New System.Drawing.Point(31, 38)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Password"
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtPassword.Location = New System.Drawing.Point(99, 33)
        Me.txtPassword.MaxLength = 64
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(149, 21)
        Me.txtPassword.TabIndex = 3
        Me.txtPassword.Text = "112"
        Me.txtPassword.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtTitle.Location = New System.Drawing.Point(72, 57)
        Me.txtTitle.MaxLength = 64
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(175, 21)
        Me.txtTitle.TabIndex = 5
        Me.txtTitle.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(39, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Title"
        '
        'txtLastName
        '
        Me.txtLastName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtLastName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtLastName.Location = New System.Drawing.Point(72, 30)
        Me.txtLastName.MaxLength = 64
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(175, 21)
        Me.txtLastName.TabIndex = 3
        Me.txtLastName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(9, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Last Name"
        '
        'txtPhone
        '
        Me.txtPhone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtPhone.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtPhone.Location = New System.Drawing.Point(72, 84)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(175, 21)
        Me.txtPhone.TabIndex = 7
        Me.txtPhone.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtFirstName
        '
        Me.txtFirstName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtFirstName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtFirstName.Location = New System.Drawing.Point(72, 3)
        Me.txtFirstName.MaxLength = 64
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(175, 21)
        Me.txtFirstName.TabIndex = 1
        Me.txtFirstName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(8, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "First Name"
        '
        'txtEmail
        '
        Me.txtEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtEmail.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtEmail.ForeColor = System.Drawing.Color.Blue
        Me.txtEmail.Location = New System.Drawing.Point(72, 111)
        Me.txtEmail.MaxLength = 64
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(175, 21)
        Me.txtEmail.TabIndex = 9
        Me.txtEmail.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(29, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Phone"
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.Location = New System.Drawing.Point(31, 114)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "E-mail"
        '
        'Label14
        '
        Me.Label14.AutoSize = true
        Me.Label14.Location = New System.Drawing.Point(51, 11)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(33, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Login"
        '
        'txtUserName
        '
        Me.txtUserName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtUserName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtUserName.Location = New System.Drawing.Point(99, 6)
        Me.txtUserName.MaxLength = 64
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(149, 21)
        Me.txtUserName.TabIndex = 1
        Me.txtUserName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'lblProfile
        '
        Me.lblProfile.AutoSize = true
        Me.lblProfile.Location = New System.Drawing.Point(11, 96)
        Me.lblProfile.Name = "lblProfile"
        Me.lblProfile.Size = New System.Drawing.Size(74, 13)
        Me.lblProfile.TabIndex = 6
        Me.lblProfile.Text = "Access Profile"
        '
        'cmbReportsTo
        '
        Me.cmbReportsTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmbReportsTo.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbReportsTo.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cmbReportsTo.Location = New System.Drawing.Point(99, 60)
        Me.cmbReportsTo.Name = "cmbReportsTo"
        Me.cmbReportsTo.Size = New System.Drawing.Size(149, 21)
        Me.cmbReportsTo.TabIndex = 5
        Me.cmbReportsTo.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'chbIsActivitiesManager
        '
        Me.FlowLayoutPanel1.SetFlowBreak(Me.chbIsActivitiesManager,true)
        Me.chbIsActivitiesManager.Location = New System.Drawing.Point(144, 3)
        Me.chbIsActivitiesManager.Name = "chbIsActivitiesManager"
        Me.chbIsActivitiesManager.Size = New System.Drawing.Size(109, 32)
        Me.chbIsActivitiesManager.TabIndex = 10
        Me.chbIsActivitiesManager.Text = "Activities Manager"
        Me.chbIsActivitiesManager.Visible = false
        Me.chbIsActivitiesManager.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'chbIsSales
        '
        Me.chbIsSales.Location = New System.Drawing.Point(114, 41)
        Me.chbIsSales.Name = "chbIsSales"
        Me.chbIsSales.Size = New System.Drawing.Size(58, 32)
        Me.chbIsSales.TabIndex = 12
        Me.chbIsSales.Text = "Sales"
        Me.chbIsSales.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'chbIsExecutive
        '
        Me.chbIsExecutive.Location = New System.Drawing.Point(3, 41)
        Me.chbIsExecutive.Name = "chbIsExecutive"
        Me.chbIsExecutive.Size = New System.Drawing.Size(105, 32)
        Me.chbIsExecutive.TabIndex = 11
        Me.chbIsExecutive.Text = "Sales Executive"
        Me.chbIsExecutive.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'Label9
        '
        Me.Label9.AutoSize = true
        Me.Label9.Location = New System.Drawing.Point(15, 3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Sale Region"
        '
        'panelSaleDetail
        '
        Me.panelSaleDetail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.panelSaleDetail.Controls.Add(Me.cmbSaleRegion)
        Me.panelSaleDetail.Controls.Add(Me.Label9)
        Me.panelSaleDetail.Location = New System.Drawing.Point(3, 146)
        Me.panelSaleDetail.Name = "panelSaleDetail"
        Me.panelSaleDetail.Size = New System.Drawing.Size(245, 35)
        Me.panelSaleDetail.TabIndex = 24
        Me.panelSaleDetail.Visible = false
        '
        'cmbSaleRegion
        '
        Me.cmbSaleRegion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmbSaleRegion.Location = New System.Drawing.Point(96, 3)
        Me.cmbSaleRegion.Name = "cmbSaleRegion"
        Me.cmbSaleRegion.NullValueText = Nothing
        Me.cmbSaleRegion.Size = New System.Drawing.Size(149, 22)
        Me.cmbSaleRegion.TabIndex = 1
        Me.cmbSaleRegion.TabStop = false
        '
        'cmbProfile
        '
        Me.cmbProfile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmbProfile.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbProfile.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cmbProfile.Location = New System.Drawing.Point(99, 90)
        Me.cmbProfile.Name = "cmbProfile"
        Me.cmbProfile.Size = New System.Drawing.Size(149, 21)
        Me.cmbProfile.TabIndex = 7
        Me.cmbProfile.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.83784!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.83784!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 24.32432!))
        Me.TableLayoutPanel1.Controls.Add(Me.pnlGroupContainer, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(706, 410)
        Me.TableLayoutPanel1.TabIndex = 26
        '
        'pnlGroupContainer
        '
        Me.pnlGroupContainer.Controls.Add(Me.pnlGroups)
        Me.pnlGroupContainer.Controls.Add(Me.pnlTeams)
        Me.pnlGroupContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGroupContainer.Location = New System.Drawing.Point(537, 3)
        Me.pnlGroupContainer.Name = "pnlGroupContainer"
        Me.pnlGroupContainer.Size = New System.Drawing.Size(166, 404)
        Me.pnlGroupContainer.TabIndex = 31
        '
        'pnlGroups
        '
        Me.pnlGroups.Controls.Add(Me.chkGroups)
        Me.pnlGroups.Controls.Add(Me.Label11)
        Me.pnlGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGroups.Location = New System.Drawing.Point(0, 0)
        Me.pnlGroups.Name = "pnlGroups"
        Me.pnlGroups.Size = New System.Drawing.Size(166, 404)
        Me.pnlGroups.TabIndex = 0
        Me.pnlGroups.Visible = false
        '
        'chkGroups
        '
        Me.chkGroups.CheckOnClick = true
        Me.chkGroups.FormattingEnabled = true
        Me.chkGroups.GetValueDelegate = Nothing
        Me.chkGroups.Location = New System.Drawing.Point(11, 30)
        Me.chkGroups.Name = "chkGroups"
        Me.chkGroups.Size = New System.Drawing.Size(152, 364)
        Me.chkGroups.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = true
        Me.Label11.Location = New System.Drawing.Point(8, 10)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(95, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Member of groups:"
        '
        'pnlTeams
        '
        Me.pnlTeams.Controls.Add(Me.cbTeams)
        Me.pnlTeams.Controls.Add(Me.Label5)
        Me.pnlTeams.Controls.Add(Me.cmbTeam)
        Me.pnlTeams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTeams.Location = New System.Drawing.Point(0, 0)
        Me.pnlTeams.Name = "pnlTeams"
        Me.pnlTeams.Size = New System.Drawing.Size(166, 404)
        Me.pnlTeams.TabIndex = 3
        '
        'cbTeams
        '
        Me.cbTeams.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cbTeams.CheckOnClick = true
        Me.cbTeams.FormattingEnabled = true
        Me.cbTeams.GetValueDelegate = Nothing
        Me.cbTeams.Location = New System.Drawing.Point(3, 59)
        Me.cbTeams.Name = "cbTeams"
        Me.cbTeams.Size = New System.Drawing.Size(160, 319)
        Me.cbTeams.TabIndex = 25
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(5, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Team"
        '
        'cmbTeam
        '
        Me.cmbTeam.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmbTeam.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbTeam.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cmbTeam.Location = New System.Drawing.Point(8, 25)
        Me.cmbTeam.Name = "cmbTeam"
        Me.cmbTeam.Size = New System.Drawing.Size(156, 21)
        Me.cmbTeam.Sorted = true
        Me.cmbTeam.TabIndex = 18
        Me.cmbTeam.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.pnlSupervisesGroups)
        Me.Panel2.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel2.Controls.Add(Me.cbTimezone)
        Me.Panel2.Controls.Add(Me.panelSaleDetail)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.cmbProfile)
        Me.Panel2.Controls.Add(Me.lblProfile)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.cmbReportsTo)
        Me.Panel2.Controls.Add(Me.txtUserName)
        Me.Panel2.Controls.Add(Me.txtPassword)
        Me.Panel2.Location = New System.Drawing.Point(270, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(261, 394)
        Me.Panel2.TabIndex = 1
        '
        'pnlSupervisesGroups
        '
        Me.pnlSupervisesGroups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.pnlSupervisesGroups.Controls.Add(Me.chkSupervisesGroups)
        Me.pnlSupervisesGroups.Controls.Add(Me.Label12)
        Me.pnlSupervisesGroups.Location = New System.Drawing.Point(6, 216)
        Me.pnlSupervisesGroups.Name = "pnlSupervisesGroups"
        Me.pnlSupervisesGroups.Size = New System.Drawing.Size(255, 175)
        Me.pnlSupervisesGroups.TabIndex = 25
        Me.pnlSupervisesGroups.Visible = false
        '
        'chkSupervisesGroups
        '
        Me.chkSupervisesGroups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.chkSupervisesGroups.CheckOnClick = true
        Me.chkSupervisesGroups.FormattingEnabled = true
        Me.chkSupervisesGroups.GetValueDelegate = Nothing
        Me.chkSupervisesGroups.Location = New System.Drawing.Point(7, 38)
        Me.chkSupervisesGroups.Name = "chkSupervisesGroups"
        Me.chkSupervisesGroups.Size = New System.Drawing.Size(245, 124)
        Me.chkSupervisesGroups.TabIndex = 10
        '
        'Label12
        '
        Me.Label12.AutoSize = true
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(8, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(104, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = " Visibility into groups:"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel1.Controls.Add(Me.chbIsAdmin)
        Me.FlowLayoutPanel1.Controls.Add(Me.chbIsInactive)
        Me.FlowLayoutPanel1.Controls.Add(Me.chbIsActivitiesManager)
        Me.FlowLayoutPanel1.Controls.Add(Me.chbIsExecutive)
        Me.FlowLayoutPanel1.Controls.Add(Me.chbIsSales)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 186)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(258, 74)
        Me.FlowLayoutPanel1.TabIndex = 26
        '
        'chbIsInactive
        '
        Me.chbIsInactive.Location = New System.Drawing.Point(67, 3)
        Me.chbIsInactive.Name = "chbIsInactive"
        Me.chbIsInactive.Size = New System.Drawing.Size(71, 32)
        Me.chbIsInactive.TabIndex = 10
        Me.chbIsInactive.Text = "Deactivate"
        Me.chbIsInactive.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'cbTimezone
        '
        Me.cbTimezone.Location = New System.Drawing.Point(99, 117)
        Me.cbTimezone.Name = "cbTimezone"
        Me.cbTimezone.NullValueText = Nothing
        Me.cbTimezone.Size = New System.Drawing.Size(149, 23)
        Me.cbTimezone.TabIndex = 9
        Me.cbTimezone.TabStop = false
        '
        'Label10
        '
        Me.Label10.AutoSize = true
        Me.Label10.Location = New System.Drawing.Point(22, 122)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Timezone"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlSupervisesUsers)
        Me.Panel1.Controls.Add(Me.txtFirstName)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtEmail)
        Me.Panel1.Controls.Add(Me.txtTitle)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtPhone)
        Me.Panel1.Controls.Add(Me.txtLastName)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(261, 404)
        Me.Panel1.TabIndex = 0
        '
        'pnlSupervisesUsers
        '
        Me.pnlSupervisesUsers.Controls.Add(Me.chkSupervisesUsers)
        Me.pnlSupervisesUsers.Controls.Add(Me.Label13)
        Me.pnlSupervisesUsers.Location = New System.Drawing.Point(17, 216)
        Me.pnlSupervisesUsers.Name = "pnlSupervisesUsers"
        Me.pnlSupervisesUsers.Size = New System.Drawing.Size(244, 175)
        Me.pnlSupervisesUsers.TabIndex = 26
        Me.pnlSupervisesUsers.Visible = false
        '
        'chkSupervisesUsers
        '
        Me.chkSupervisesUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.chkSupervisesUsers.CheckOnClick = true
        Me.chkSupervisesUsers.FormattingEnabled = true
        Me.chkSupervisesUsers.GetValueDelegate = Nothing
        Me.chkSupervisesUsers.Location = New System.Drawing.Point(7, 38)
        Me.chkSupervisesUsers.Name = "chkSupervisesUsers"
        Me.chkSupervisesUsers.Size = New System.Drawing.Size(234, 124)
        Me.chkSupervisesUsers.TabIndex = 10
        '
        'Label13
        '
        Me.Label13.AutoSize = true
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(8, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(94, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Visibility into users:"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.SplitContainer1.Panel2Collapsed = true
        Me.SplitContainer1.Size = New System.Drawing.Size(706, 410)
        Me.SplitContainer1.SplitterDistance = 270
        Me.SplitContainer1.TabIndex = 27
        '
        'UserDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "UserDataControl"
        Me.Size = New System.Drawing.Size(706, 410)
        Me.panelSaleDetail.ResumeLayout(false)
        Me.panelSaleDetail.PerformLayout
        Me.TableLayoutPanel1.ResumeLayout(false)
        Me.pnlGroupContainer.ResumeLayout(false)
        Me.pnlGroups.ResumeLayout(false)
        Me.pnlGroups.PerformLayout
        Me.pnlTeams.ResumeLayout(false)
        Me.pnlTeams.PerformLayout
        Me.Panel2.ResumeLayout(false)
        Me.Panel2.PerformLayout
        Me.pnlSupervisesGroups.ResumeLayout(false)
        Me.pnlSupervisesGroups.PerformLayout
        Me.FlowLayoutPanel1.ResumeLayout(false)
        Me.Panel1.ResumeLayout(false)
        Me.Panel1.PerformLayout
        Me.pnlSupervisesUsers.ResumeLayout(false)
        Me.pnlSupervisesUsers.PerformLayout
        Me.SplitContainer1.Panel1.ResumeLayout(false)
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).EndInit
        Me.SplitContainer1.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents chbIsAdmin As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtTitle As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLastName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPhone As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtFirstName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtUserName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblProfile As System.Windows.Forms.Label
    Friend WithEvents cmbReportsTo As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents cmbProfile As WellaBex.Application.ProfileComboBox
    Friend WithEvents chbIsActivitiesManager As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chbIsSales As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chbIsExecutive As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cmbSaleRegion As WellaBex.Application.SaleRegionsComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents panelSaleDetail As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cbTimezone As WellaBex.Application.NamedObjectsComboBox
    Friend WithEvents chbIsInactive As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlGroupContainer As System.Windows.Forms.Panel
    Friend WithEvents pnlGroups As System.Windows.Forms.Panel
    Friend WithEvents chkGroups As WellaBex.Application.IdCheckedListBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents pnlTeams As System.Windows.Forms.Panel
    Friend WithEvents cbTeams As WellaBex.Application.IdCheckedListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbTeam As WellaBex.Application.TeamsComboBox
    Friend WithEvents pnlSupervisesGroups As System.Windows.Forms.Panel
    Friend WithEvents chkSupervisesGroups As WellaBex.Application.IdCheckedListBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents pnlSupervisesUsers As System.Windows.Forms.Panel
    Friend WithEvents chkSupervisesUsers As WellaBex.Application.IdCheckedListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel

End Class
