<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaskAppointmentsForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TaskAppointmentsForm))
        Dim cmbPriority_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim cmbCategories_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.pnlSubject = New Janus.Windows.EditControls.UIGroupBox()
        Me.TableLayoutPanelGrid = New System.Windows.Forms.TableLayoutPanel()
        Me.chkSendEmail = New Janus.Windows.EditControls.UICheckBox()
        Me.cmbAssignedTo = New AssignedToComboBox()
        Me.txtLocation = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.cmbPriority = New PrioritiesComboBox()
        Me.cmbContacts = New WellaBex.Application.ContactsComboBox()
        Me.cmbActivityType = New WellaBex.Application.ActivityTypeComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtSubject = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblAssignedTo = New System.Windows.Forms.Label()
        Me.lblOwner = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSubject = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblCategory2 = New System.Windows.Forms.Label()
        Me.lblCategory1 = New System.Windows.Forms.Label()
        Me.lblCategoryLabel = New System.Windows.Forms.Label()
        Me.cmbCategoryID2 = New WellaBex.Application.NamedObjectsComboBox()
        Me.cmbCategoryID1 = New WellaBex.Application.NamedObjectsComboBox()
        Me.cmbCategories = New WellaBex.Application.CategoriesComboBox()
        Me.lnkInvite = New System.Windows.Forms.LinkLabel()
        Me.txtInvite = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lnkCopyText = New System.Windows.Forms.LinkLabel()
        Me.pnlAppointmentTime = New Janus.Windows.EditControls.UIGroupBox()
        Me.cmbTimeZone = New WellaBex.Application.NamedObjectsComboBox()
        Me.chkCalendar = New Janus.Windows.EditControls.UICheckBox()
        Me.calendarStart = New DateTimeControl()
        Me.calendarEnd = New DateTimeControl()
        Me.chkTimeZone = New Janus.Windows.EditControls.UICheckBox()
        Me.chkAllDayEvent = New Janus.Windows.EditControls.UICheckBox()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.lblEndTime = New System.Windows.Forms.Label()
        Me.pnlRecurrenceInfo = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblRecurrenceInfo = New System.Windows.Forms.Label()
        Me.lblRecurrence = New System.Windows.Forms.Label()
        Me.pnlInfo = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.groupFooter = New Janus.Windows.EditControls.UIGroupBox()
        Me.splitAttachments = New System.Windows.Forms.SplitContainer()
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.AttachmentsDataTabPageControl1 = New WellaBex.Application.AttachmentsDataTabPageControl()
        Me.cboReminder = New Janus.Windows.EditControls.UIComboBox()
        Me.chkReminder = New Janus.Windows.EditControls.UICheckBox()
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmAppointmentForm = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.UiCommandBar1 = New Janus.Windows.UI.CommandBars.UICommandBar()
        Me.cmdSave1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSave")
        Me.cmdSeparator1 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdDelete1 = New Janus.Windows.UI.CommandBars.UICommand("cmdDelete")
        Me.cmdSeparator2 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdCompleted1 = New Janus.Windows.UI.CommandBars.UICommand("cmdCompleted")
        Me.Separator1 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdRecurrence1 = New Janus.Windows.UI.CommandBars.UICommand("cmdRecurrence")
        Me.Separator2 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdEditEmailTemplate1 = New Janus.Windows.UI.CommandBars.UICommand("cmdEditEmailTemplate")
        Me.cmdSendInvites1 = New Janus.Windows.UI.CommandBars.UICommand("cmdSendInvites")
        Me.Separator3 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdCancel1 = New Janus.Windows.UI.CommandBars.UICommand("cmdCancel")
        Me.cmdSave = New Janus.Windows.UI.CommandBars.UICommand("cmdSave")
        Me.cmdDelete = New Janus.Windows.UI.CommandBars.UICommand("cmdDelete")
        Me.cmdRecurrence = New Janus.Windows.UI.CommandBars.UICommand("cmdRecurrence")
        Me.cmdCompleted = New Janus.Windows.UI.CommandBars.UICommand("cmdCompleted")
        Me.cmdCancel = New Janus.Windows.UI.CommandBars.UICommand("cmdCancel")
        Me.cmdEditEmailTemplate = New Janus.Windows.UI.CommandBars.UICommand("cmdEditEmailTemplate")
        Me.cmdSendInvites = New Janus.Windows.UI.CommandBars.UICommand("cmdSendInvites")
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.errorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.gbReminder = New Janus.Windows.EditControls.UIGroupBox()
        Me.lblAppCreated = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.pnlSubject, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSubject.SuspendLayout()
        Me.TableLayoutPanelGrid.SuspendLayout()
        CType(Me.cmbPriority, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbCategories, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlAppointmentTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAppointmentTime.SuspendLayout()
        CType(Me.pnlRecurrenceInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRecurrenceInfo.SuspendLayout()
        CType(Me.pnlInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfo.SuspendLayout()
        CType(Me.groupFooter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupFooter.SuspendLayout()
        CType(Me.splitAttachments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitAttachments.Panel1.SuspendLayout()
        Me.splitAttachments.Panel2.SuspendLayout()
        Me.splitAttachments.SuspendLayout()
        CType(Me.cmAppointmentForm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar1.SuspendLayout()
        CType(Me.errorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbReminder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbReminder.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSubject
        '
        Me.pnlSubject.BackColor = System.Drawing.SystemColors.Control
        Me.pnlSubject.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.pnlSubject.Controls.Add(Me.TableLayoutPanelGrid)
        Me.pnlSubject.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSubject.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.pnlSubject.Location = New System.Drawing.Point(0, 56)
        Me.pnlSubject.Name = "pnlSubject"
        Me.pnlSubject.Size = New System.Drawing.Size(644, 155)
        Me.pnlSubject.TabIndex = 1
        Me.pnlSubject.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
        '
        'TableLayoutPanelGrid
        '
        Me.TableLayoutPanelGrid.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanelGrid.ColumnCount = 4
        Me.TableLayoutPanelGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanelGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanelGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelGrid.Controls.Add(Me.chkSendEmail, 3, 1)
        Me.TableLayoutPanelGrid.Controls.Add(Me.cmbAssignedTo, 3, 0)
        Me.TableLayoutPanelGrid.Controls.Add(Me.txtLocation, 1, 4)
        Me.TableLayoutPanelGrid.Controls.Add(Me.cmbPriority, 1, 3)
        Me.TableLayoutPanelGrid.Controls.Add(Me.cmbContacts, 1, 2)
        Me.TableLayoutPanelGrid.Controls.Add(Me.cmbActivityType, 1, 0)
        Me.TableLayoutPanelGrid.Controls.Add(Me.Label8, 0, 0)
        Me.TableLayoutPanelGrid.Controls.Add(Me.txtSubject, 1, 1)
        Me.TableLayoutPanelGrid.Controls.Add(Me.lblAssignedTo, 2, 0)
        Me.TableLayoutPanelGrid.Controls.Add(Me.lblOwner, 0, 2)
        Me.TableLayoutPanelGrid.Controls.Add(Me.Label1, 0, 3)
        Me.TableLayoutPanelGrid.Controls.Add(Me.lblSubject, 0, 1)
        Me.TableLayoutPanelGrid.Controls.Add(Me.Label3, 0, 4)
        Me.TableLayoutPanelGrid.Controls.Add(Me.lblCategory2, 2, 5)
        Me.TableLayoutPanelGrid.Controls.Add(Me.lblCategory1, 2, 4)
        Me.TableLayoutPanelGrid.Controls.Add(Me.lblCategoryLabel, 2, 3)
        Me.TableLayoutPanelGrid.Controls.Add(Me.cmbCategoryID2, 3, 5)
        Me.TableLayoutPanelGrid.Controls.Add(Me.cmbCategoryID1, 3, 4)
        Me.TableLayoutPanelGrid.Controls.Add(Me.cmbCategories, 3, 3)
        Me.TableLayoutPanelGrid.Controls.Add(Me.lnkInvite, 2, 2)
        Me.TableLayoutPanelGrid.Controls.Add(Me.txtInvite, 3, 2)
        Me.TableLayoutPanelGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelGrid.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelGrid.Name = "TableLayoutPanelGrid"
        Me.TableLayoutPanelGrid.RowCount = 7
        Me.TableLayoutPanelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanelGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelGrid.Size = New System.Drawing.Size(644, 155)
        Me.TableLayoutPanelGrid.TabIndex = 13
        '
        'chkSendEmail
        '
        Me.chkSendEmail.BackColor = System.Drawing.Color.Transparent
        Me.chkSendEmail.Location = New System.Drawing.Point(415, 28)
        Me.chkSendEmail.Name = "chkSendEmail"
        Me.chkSendEmail.Size = New System.Drawing.Size(136, 19)
        Me.chkSendEmail.TabIndex = 6
        Me.chkSendEmail.Text = "Send Assignee an e-mail"
        Me.chkSendEmail.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'cmbAssignedTo
        '
        Me.cmbAssignedTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAssignedTo.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbAssignedTo.Location = New System.Drawing.Point(415, 3)
        Me.cmbAssignedTo.Name = "cmbAssignedTo"
        Me.cmbAssignedTo.Size = New System.Drawing.Size(226, 21)
        Me.cmbAssignedTo.Sorted = True
        Me.cmbAssignedTo.TabIndex = 5
        Me.cmbAssignedTo.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'txtLocation
        '
        Me.txtLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocation.Location = New System.Drawing.Point(93, 103)
        Me.txtLocation.MaxLength = 256
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(226, 21)
        Me.txtLocation.TabIndex = 4
        Me.txtLocation.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'cmbPriority
        '
        Me.cmbPriority.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPriority.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
        cmbPriority_DesignTimeLayout.LayoutString = resources.GetString("cmbPriority_DesignTimeLayout.LayoutString")
        Me.cmbPriority.DesignTimeLayout = cmbPriority_DesignTimeLayout
        Me.cmbPriority.Location = New System.Drawing.Point(93, 78)
        Me.cmbPriority.Name = "cmbPriority"
        Me.cmbPriority.SelectedIndex = -1
        Me.cmbPriority.SelectedItem = Nothing
        Me.cmbPriority.Size = New System.Drawing.Size(226, 21)
        Me.cmbPriority.TabIndex = 3
        Me.cmbPriority.ValueMember = "Priority"
        Me.cmbPriority.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'cmbContacts
        '
        Me.cmbContacts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbContacts.Location = New System.Drawing.Point(93, 53)
        Me.cmbContacts.Name = "cmbContacts"
        Me.cmbContacts.NullValueText = Nothing
        Me.cmbContacts.Size = New System.Drawing.Size(226, 19)
        Me.cmbContacts.Sorted = True
        Me.cmbContacts.TabIndex = 2
        Me.cmbContacts.TabStop = False
        '
        'cmbActivityType
        '
        Me.cmbActivityType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbActivityType.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbActivityType.Location = New System.Drawing.Point(93, 3)
        Me.cmbActivityType.Name = "cmbActivityType"
        Me.cmbActivityType.Size = New System.Drawing.Size(226, 21)
        Me.cmbActivityType.TabIndex = 0
        Me.cmbActivityType.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(13, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 25)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Activity Type:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSubject
        '
        Me.txtSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubject.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtSubject.Location = New System.Drawing.Point(93, 28)
        Me.txtSubject.MaxLength = 128
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(226, 21)
        Me.txtSubject.TabIndex = 1
        Me.txtSubject.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtSubject.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'lblAssignedTo
        '
        Me.lblAssignedTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAssignedTo.AutoSize = True
        Me.lblAssignedTo.BackColor = System.Drawing.Color.Transparent
        Me.lblAssignedTo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAssignedTo.Location = New System.Drawing.Point(340, 0)
        Me.lblAssignedTo.Name = "lblAssignedTo"
        Me.lblAssignedTo.Size = New System.Drawing.Size(69, 25)
        Me.lblAssignedTo.TabIndex = 0
        Me.lblAssignedTo.Text = "Assigned To:"
        Me.lblAssignedTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOwner
        '
        Me.lblOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOwner.AutoSize = True
        Me.lblOwner.BackColor = System.Drawing.Color.Transparent
        Me.lblOwner.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblOwner.Location = New System.Drawing.Point(38, 50)
        Me.lblOwner.Name = "lblOwner"
        Me.lblOwner.Size = New System.Drawing.Size(49, 25)
        Me.lblOwner.TabIndex = 4
        Me.lblOwner.Text = "Contact:"
        Me.lblOwner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(16, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 25)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Priority:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSubject
        '
        Me.lblSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSubject.AutoSize = True
        Me.lblSubject.BackColor = System.Drawing.Color.Transparent
        Me.lblSubject.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSubject.Location = New System.Drawing.Point(40, 25)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(47, 25)
        Me.lblSubject.TabIndex = 2
        Me.lblSubject.Text = "Subject:"
        Me.lblSubject.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(36, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 25)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Location:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCategory2
        '
        Me.lblCategory2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCategory2.BackColor = System.Drawing.Color.Transparent
        Me.lblCategory2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCategory2.Location = New System.Drawing.Point(325, 125)
        Me.lblCategory2.Name = "lblCategory2"
        Me.lblCategory2.Size = New System.Drawing.Size(84, 25)
        Me.lblCategory2.TabIndex = 4
        Me.lblCategory2.Text = "Category:"
        Me.lblCategory2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCategory2.Visible = False
        '
        'lblCategory1
        '
        Me.lblCategory1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCategory1.BackColor = System.Drawing.Color.Transparent
        Me.lblCategory1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCategory1.Location = New System.Drawing.Point(325, 100)
        Me.lblCategory1.Name = "lblCategory1"
        Me.lblCategory1.Size = New System.Drawing.Size(84, 25)
        Me.lblCategory1.TabIndex = 2
        Me.lblCategory1.Text = "Category:"
        Me.lblCategory1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCategory1.Visible = False
        '
        'lblCategoryLabel
        '
        Me.lblCategoryLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCategoryLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblCategoryLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCategoryLabel.Location = New System.Drawing.Point(325, 75)
        Me.lblCategoryLabel.Name = "lblCategoryLabel"
        Me.lblCategoryLabel.Size = New System.Drawing.Size(84, 25)
        Me.lblCategoryLabel.TabIndex = 0
        Me.lblCategoryLabel.Text = "Category:"
        Me.lblCategoryLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbCategoryID2
        '
        Me.cmbCategoryID2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCategoryID2.Location = New System.Drawing.Point(415, 128)
        Me.cmbCategoryID2.Name = "cmbCategoryID2"
        Me.cmbCategoryID2.NullValueText = Nothing
        Me.cmbCategoryID2.Size = New System.Drawing.Size(226, 19)
        Me.cmbCategoryID2.TabIndex = 9
        Me.cmbCategoryID2.TabStop = False
        Me.cmbCategoryID2.Visible = False
        '
        'cmbCategoryID1
        '
        Me.cmbCategoryID1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCategoryID1.Location = New System.Drawing.Point(415, 103)
        Me.cmbCategoryID1.Name = "cmbCategoryID1"
        Me.cmbCategoryID1.NullValueText = Nothing
        Me.cmbCategoryID1.Size = New System.Drawing.Size(226, 19)
        Me.cmbCategoryID1.TabIndex = 8
        Me.cmbCategoryID1.TabStop = False
        Me.cmbCategoryID1.Visible = False
        '
        'cmbCategories
        '
        Me.cmbCategories.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCategories.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
        cmbCategories_DesignTimeLayout.LayoutString = resources.GetString("cmbCategories_DesignTimeLayout.LayoutString")
        Me.cmbCategories.DesignTimeLayout = cmbCategories_DesignTimeLayout
        Me.cmbCategories.DisplayMember = "Category"
        Me.cmbCategories.Location = New System.Drawing.Point(415, 78)
        Me.cmbCategories.Name = "cmbCategories"
        Me.cmbCategories.Size = New System.Drawing.Size(226, 21)
        Me.cmbCategories.TabIndex = 7
        Me.cmbCategories.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.cmbCategories.ValueMember = "CategoryID"
        Me.cmbCategories.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'lnkInvite
        '
        Me.lnkInvite.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkInvite.BackColor = System.Drawing.Color.Transparent
        Me.lnkInvite.Enabled = False
        Me.lnkInvite.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkInvite.Location = New System.Drawing.Point(325, 50)
        Me.lnkInvite.Name = "lnkInvite"
        Me.lnkInvite.Size = New System.Drawing.Size(84, 25)
        Me.lnkInvite.TabIndex = 0
        Me.lnkInvite.TabStop = True
        Me.lnkInvite.Text = "Invite:"
        Me.lnkInvite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtInvite
        '
        Me.txtInvite.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInvite.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtInvite.Enabled = False
        Me.txtInvite.Location = New System.Drawing.Point(415, 53)
        Me.txtInvite.MaxLength = 128
        Me.txtInvite.Name = "txtInvite"
        Me.txtInvite.Size = New System.Drawing.Size(226, 21)
        Me.txtInvite.TabIndex = 1
        Me.txtInvite.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtInvite.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'lnkCopyText
        '
        Me.lnkCopyText.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkCopyText.AutoSize = True
        Me.lnkCopyText.BackColor = System.Drawing.Color.Transparent
        Me.lnkCopyText.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkCopyText.Location = New System.Drawing.Point(580, 12)
        Me.lnkCopyText.Name = "lnkCopyText"
        Me.lnkCopyText.Size = New System.Drawing.Size(52, 13)
        Me.lnkCopyText.TabIndex = 36
        Me.lnkCopyText.TabStop = True
        Me.lnkCopyText.Text = "Clipboard"
        '
        'pnlAppointmentTime
        '
        Me.pnlAppointmentTime.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAppointmentTime.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.pnlAppointmentTime.Controls.Add(Me.cmbTimeZone)
        Me.pnlAppointmentTime.Controls.Add(Me.chkCalendar)
        Me.pnlAppointmentTime.Controls.Add(Me.calendarStart)
        Me.pnlAppointmentTime.Controls.Add(Me.calendarEnd)
        Me.pnlAppointmentTime.Controls.Add(Me.chkTimeZone)
        Me.pnlAppointmentTime.Controls.Add(Me.chkAllDayEvent)
        Me.pnlAppointmentTime.Controls.Add(Me.lblStartTime)
        Me.pnlAppointmentTime.Controls.Add(Me.lblEndTime)
        Me.pnlAppointmentTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAppointmentTime.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.pnlAppointmentTime.Location = New System.Drawing.Point(0, 272)
        Me.pnlAppointmentTime.Name = "pnlAppointmentTime"
        Me.pnlAppointmentTime.Size = New System.Drawing.Size(644, 65)
        Me.pnlAppointmentTime.TabIndex = 3
        Me.pnlAppointmentTime.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
        '
        'cmbTimeZone
        '
        Me.cmbTimeZone.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTimeZone.Enabled = False
        Me.cmbTimeZone.Location = New System.Drawing.Point(441, 30)
        Me.cmbTimeZone.Name = "cmbTimeZone"
        Me.cmbTimeZone.NullValueText = Nothing
        Me.cmbTimeZone.Size = New System.Drawing.Size(191, 23)
        Me.cmbTimeZone.TabIndex = 1
        Me.cmbTimeZone.TabStop = False
        Me.cmbTimeZone.Visible = False
        '
        'chkCalendar
        '
        Me.chkCalendar.BackColor = System.Drawing.Color.Transparent
        Me.chkCalendar.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkCalendar.Location = New System.Drawing.Point(313, 37)
        Me.chkCalendar.Name = "chkCalendar"
        Me.chkCalendar.Size = New System.Drawing.Size(110, 16)
        Me.chkCalendar.TabIndex = 7
        Me.chkCalendar.Text = "Show on Calendar"
        Me.chkCalendar.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'calendarStart
        '
        Me.calendarStart.BackColor = System.Drawing.Color.Transparent
        Me.calendarStart.Location = New System.Drawing.Point(83, 3)
        Me.calendarStart.Name = "calendarStart"
        Me.calendarStart.Size = New System.Drawing.Size(211, 21)
        Me.calendarStart.TabIndex = 2
        Me.calendarStart.Value = New Date(1, 2, 1, 10, 28, 15, 57)
        '
        'calendarEnd
        '
        Me.calendarEnd.BackColor = System.Drawing.Color.Transparent
        Me.calendarEnd.Location = New System.Drawing.Point(83, 35)
        Me.calendarEnd.Name = "calendarEnd"
        Me.calendarEnd.Size = New System.Drawing.Size(211, 21)
        Me.calendarEnd.TabIndex = 5
        Me.calendarEnd.Value = New Date(1, 2, 1, 10, 28, 15, 61)
        '
        'chkTimeZone
        '
        Me.chkTimeZone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTimeZone.BackColor = System.Drawing.Color.Transparent
        Me.chkTimeZone.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkTimeZone.Location = New System.Drawing.Point(471, 6)
        Me.chkTimeZone.Name = "chkTimeZone"
        Me.chkTimeZone.Size = New System.Drawing.Size(149, 18)
        Me.chkTimeZone.TabIndex = 0
        Me.chkTimeZone.Text = "Time belongs to time zone"
        Me.chkTimeZone.Visible = False
        Me.chkTimeZone.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'chkAllDayEvent
        '
        Me.chkAllDayEvent.BackColor = System.Drawing.Color.Transparent
        Me.chkAllDayEvent.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkAllDayEvent.Location = New System.Drawing.Point(313, 6)
        Me.chkAllDayEvent.Name = "chkAllDayEvent"
        Me.chkAllDayEvent.Size = New System.Drawing.Size(88, 16)
        Me.chkAllDayEvent.TabIndex = 6
        Me.chkAllDayEvent.Text = "All day event"
        Me.chkAllDayEvent.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.BackColor = System.Drawing.Color.Transparent
        Me.lblStartTime.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblStartTime.Location = New System.Drawing.Point(21, 7)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(61, 13)
        Me.lblStartTime.TabIndex = 0
        Me.lblStartTime.Text = "Start Date:"
        '
        'lblEndTime
        '
        Me.lblEndTime.AutoSize = True
        Me.lblEndTime.BackColor = System.Drawing.Color.Transparent
        Me.lblEndTime.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblEndTime.Location = New System.Drawing.Point(27, 38)
        Me.lblEndTime.Name = "lblEndTime"
        Me.lblEndTime.Size = New System.Drawing.Size(56, 13)
        Me.lblEndTime.TabIndex = 3
        Me.lblEndTime.Text = "Due Date:"
        '
        'pnlRecurrenceInfo
        '
        Me.pnlRecurrenceInfo.BackColor = System.Drawing.SystemColors.Control
        Me.pnlRecurrenceInfo.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.pnlRecurrenceInfo.Controls.Add(Me.lblRecurrenceInfo)
        Me.pnlRecurrenceInfo.Controls.Add(Me.lblRecurrence)
        Me.pnlRecurrenceInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRecurrenceInfo.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.pnlRecurrenceInfo.Location = New System.Drawing.Point(0, 211)
        Me.pnlRecurrenceInfo.Name = "pnlRecurrenceInfo"
        Me.pnlRecurrenceInfo.Size = New System.Drawing.Size(644, 31)
        Me.pnlRecurrenceInfo.TabIndex = 4
        Me.pnlRecurrenceInfo.Visible = False
        Me.pnlRecurrenceInfo.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
        '
        'lblRecurrenceInfo
        '
        Me.lblRecurrenceInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRecurrenceInfo.AutoEllipsis = True
        Me.lblRecurrenceInfo.BackColor = System.Drawing.SystemColors.Info
        Me.lblRecurrenceInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRecurrenceInfo.Image = My.Resources.warning
        Me.lblRecurrenceInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRecurrenceInfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRecurrenceInfo.Location = New System.Drawing.Point(83, 6)
        Me.lblRecurrenceInfo.Name = "lblRecurrenceInfo"
        Me.lblRecurrenceInfo.Size = New System.Drawing.Size(549, 17)
        Me.lblRecurrenceInfo.TabIndex = 1
        Me.lblRecurrenceInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRecurrenceInfo.Visible = False
        '
        'lblRecurrence
        '
        Me.lblRecurrence.AutoSize = True
        Me.lblRecurrence.BackColor = System.Drawing.Color.Transparent
        Me.lblRecurrence.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRecurrence.Location = New System.Drawing.Point(15, 8)
        Me.lblRecurrence.Name = "lblRecurrence"
        Me.lblRecurrence.Size = New System.Drawing.Size(66, 13)
        Me.lblRecurrence.TabIndex = 0
        Me.lblRecurrence.Text = "Recurrence:"
        Me.lblRecurrence.Visible = False
        '
        'pnlInfo
        '
        Me.pnlInfo.BackColor = System.Drawing.SystemColors.Control
        Me.pnlInfo.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.pnlInfo.Controls.Add(Me.lblInfo)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInfo.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.pnlInfo.Location = New System.Drawing.Point(0, 28)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(644, 28)
        Me.pnlInfo.TabIndex = 0
        Me.pnlInfo.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.lblInfo.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.lblInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblInfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblInfo.Location = New System.Drawing.Point(8, 8)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(628, 19)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupFooter
        '
        Me.groupFooter.BackColor = System.Drawing.SystemColors.Control
        Me.groupFooter.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.groupFooter.Controls.Add(Me.splitAttachments)
        Me.groupFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupFooter.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.groupFooter.Location = New System.Drawing.Point(0, 272)
        Me.groupFooter.Name = "groupFooter"
        Me.groupFooter.Size = New System.Drawing.Size(644, 409)
        Me.groupFooter.TabIndex = 6
        Me.groupFooter.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
        '
        'splitAttachments
        '
        Me.splitAttachments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splitAttachments.BackColor = System.Drawing.Color.Transparent
        Me.splitAttachments.Location = New System.Drawing.Point(12, 71)
        Me.splitAttachments.Name = "splitAttachments"
        Me.splitAttachments.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitAttachments.Panel1
        '
        Me.splitAttachments.Panel1.Controls.Add(Me.txtDescription)
        '
        'splitAttachments.Panel2
        '
        Me.splitAttachments.Panel2.Controls.Add(Me.AttachmentsDataTabPageControl1)
        Me.splitAttachments.Size = New System.Drawing.Size(620, 326)
        Me.splitAttachments.SplitterDistance = 117
        Me.splitAttachments.TabIndex = 1
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDescription.Location = New System.Drawing.Point(0, 0)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(620, 117)
        Me.txtDescription.TabIndex = 0
        Me.txtDescription.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtDescription.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'AttachmentsDataTabPageControl1
        '
        Me.AttachmentsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.AttachmentsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttachmentsDataTabPageControl1.Enabled = False
        Me.AttachmentsDataTabPageControl1.ItemType = WellaBex.BusinessLayer.AttachmentType.Task
        Me.AttachmentsDataTabPageControl1.Location = New System.Drawing.Point(0, 0)
        Me.AttachmentsDataTabPageControl1.Name = "AttachmentsDataTabPageControl1"
        Me.AttachmentsDataTabPageControl1.Size = New System.Drawing.Size(620, 205)
        Me.AttachmentsDataTabPageControl1.TabIndex = 0
        '
        'cboReminder
        '
        Me.cboReminder.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cboReminder.Enabled = False
        Me.cboReminder.Location = New System.Drawing.Point(82, 6)
        Me.cboReminder.Name = "cboReminder"
        Me.cboReminder.Size = New System.Drawing.Size(107, 21)
        Me.cboReminder.TabIndex = 1
        Me.cboReminder.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'chkReminder
        '
        Me.chkReminder.BackColor = System.Drawing.Color.Transparent
        Me.chkReminder.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkReminder.Location = New System.Drawing.Point(11, 9)
        Me.chkReminder.Name = "chkReminder"
        Me.chkReminder.Size = New System.Drawing.Size(76, 16)
        Me.chkReminder.TabIndex = 0
        Me.chkReminder.Text = "Reminder:"
        Me.chkReminder.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'imageList1
        '
        Me.imageList1.ImageStream = CType(resources.GetObject("imageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.imageList1.Images.SetKeyName(0, "")
        Me.imageList1.Images.SetKeyName(1, "")
        Me.imageList1.Images.SetKeyName(2, "")
        Me.imageList1.Images.SetKeyName(3, "document_preferences.png")
        Me.imageList1.Images.SetKeyName(4, "delete16.ico")
        '
        'cmAppointmentForm
        '
        Me.cmAppointmentForm.BottomRebar = Me.BottomRebar1
        Me.cmAppointmentForm.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar1})
        Me.cmAppointmentForm.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdSave, Me.cmdDelete, Me.cmdRecurrence, Me.cmdCompleted, Me.cmdCancel, Me.cmdEditEmailTemplate, Me.cmdSendInvites})
        Me.cmAppointmentForm.ContainerControl = Me
        Me.cmAppointmentForm.EditContextMenu.SetUseJanusEditMenu(Me.txtSubject, True)
        Me.cmAppointmentForm.EditContextMenu.SetUseJanusEditMenu(Me.txtInvite, True)
        Me.cmAppointmentForm.EditContextMenu.SetUseJanusEditMenu(Me.txtDescription, True)
        Me.cmAppointmentForm.EditContextMenu.SetUseJanusEditMenu(Me.cboReminder, True)
        Me.cmAppointmentForm.Id = New System.Guid("ecc98c6e-2989-4636-acf9-9cbf07656e00")
        Me.cmAppointmentForm.ImageList = Me.imageList1
        Me.cmAppointmentForm.LeftRebar = Me.LeftRebar1
        Me.cmAppointmentForm.RightRebar = Me.RightRebar1
        Me.cmAppointmentForm.TopRebar = Me.TopRebar1
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.cmAppointmentForm
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(0, 0)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'UiCommandBar1
        '
        Me.UiCommandBar1.CommandManager = Me.cmAppointmentForm
        Me.UiCommandBar1.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdSave1, Me.cmdSeparator1, Me.cmdDelete1, Me.cmdSeparator2, Me.cmdCompleted1, Me.Separator1, Me.cmdRecurrence1, Me.Separator2, Me.cmdEditEmailTemplate1, Me.cmdSendInvites1, Me.Separator3, Me.cmdCancel1})
        Me.UiCommandBar1.Key = "toolbar"
        Me.UiCommandBar1.Location = New System.Drawing.Point(0, 0)
        Me.UiCommandBar1.Name = "UiCommandBar1"
        Me.UiCommandBar1.RowIndex = 0
        Me.UiCommandBar1.Size = New System.Drawing.Size(442, 28)
        Me.UiCommandBar1.Text = "Standard"
        '
        'cmdSave1
        '
        Me.cmdSave1.Key = "cmdSave"
        Me.cmdSave1.Name = "cmdSave1"
        '
        'cmdSeparator1
        '
        Me.cmdSeparator1.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator1.Key = "Separator"
        Me.cmdSeparator1.Name = "cmdSeparator1"
        '
        'cmdDelete1
        '
        Me.cmdDelete1.Key = "cmdDelete"
        Me.cmdDelete1.Name = "cmdDelete1"
        '
        'cmdSeparator2
        '
        Me.cmdSeparator2.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.cmdSeparator2.Key = "Separator"
        Me.cmdSeparator2.Name = "cmdSeparator2"
        '
        'cmdCompleted1
        '
        Me.cmdCompleted1.Key = "cmdCompleted"
        Me.cmdCompleted1.Name = "cmdCompleted1"
        '
        'Separator1
        '
        Me.Separator1.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator1.Key = "Separator"
        Me.Separator1.Name = "Separator1"
        '
        'cmdRecurrence1
        '
        Me.cmdRecurrence1.Key = "cmdRecurrence"
        Me.cmdRecurrence1.Name = "cmdRecurrence1"
        Me.cmdRecurrence1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'Separator2
        '
        Me.Separator2.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator2.Key = "Separator"
        Me.Separator2.Name = "Separator2"
        '
        'cmdEditEmailTemplate1
        '
        Me.cmdEditEmailTemplate1.Key = "cmdEditEmailTemplate"
        Me.cmdEditEmailTemplate1.Name = "cmdEditEmailTemplate1"
        Me.cmdEditEmailTemplate1.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'cmdSendInvites1
        '
        Me.cmdSendInvites1.Key = "cmdSendInvites"
        Me.cmdSendInvites1.Name = "cmdSendInvites1"
        '
        'Separator3
        '
        Me.Separator3.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator3.Key = "Separator"
        Me.Separator3.Name = "Separator3"
        '
        'cmdCancel1
        '
        Me.cmdCancel1.Key = "cmdCancel"
        Me.cmdCancel1.Name = "cmdCancel1"
        '
        'cmdSave
        '
        Me.cmdSave.ImageIndex = 0
        Me.cmdSave.Key = "cmdSave"
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Text = "&Save and Close"
        '
        'cmdDelete
        '
        Me.cmdDelete.ImageIndex = 1
        Me.cmdDelete.Key = "cmdDelete"
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Text = "&Delete"
        '
        'cmdRecurrence
        '
        Me.cmdRecurrence.ImageIndex = 2
        Me.cmdRecurrence.Key = "cmdRecurrence"
        Me.cmdRecurrence.Name = "cmdRecurrence"
        Me.cmdRecurrence.Text = "&Recurrence..."
        '
        'cmdCompleted
        '
        Me.cmdCompleted.ImageIndex = 3
        Me.cmdCompleted.Key = "cmdCompleted"
        Me.cmdCompleted.Name = "cmdCompleted"
        Me.cmdCompleted.Text = "Completed"
        '
        'cmdCancel
        '
        Me.cmdCancel.ImageIndex = 4
        Me.cmdCancel.Key = "cmdCancel"
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdEditEmailTemplate
        '
        Me.cmdEditEmailTemplate.Key = "cmdEditEmailTemplate"
        Me.cmdEditEmailTemplate.Name = "cmdEditEmailTemplate"
        Me.cmdEditEmailTemplate.Text = "Edit Email Template"
        '
        'cmdSendInvites
        '
        Me.cmdSendInvites.Key = "cmdSendInvites"
        Me.cmdSendInvites.Name = "cmdSendInvites"
        Me.cmdSendInvites.Text = "Send Invites"
        '
        'LeftRebar1
        '
        Me.LeftRebar1.CommandManager = Me.cmAppointmentForm
        Me.LeftRebar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftRebar1.Location = New System.Drawing.Point(0, 0)
        Me.LeftRebar1.Name = "LeftRebar1"
        Me.LeftRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'RightRebar1
        '
        Me.RightRebar1.CommandManager = Me.cmAppointmentForm
        Me.RightRebar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.RightRebar1.Location = New System.Drawing.Point(0, 0)
        Me.RightRebar1.Name = "RightRebar1"
        Me.RightRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'TopRebar1
        '
        Me.TopRebar1.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar1})
        Me.TopRebar1.CommandManager = Me.cmAppointmentForm
        Me.TopRebar1.Controls.Add(Me.UiCommandBar1)
        Me.TopRebar1.Controls.Add(Me.lnkCopyText)
        Me.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New System.Drawing.Size(644, 28)
        Me.TopRebar1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'errorProvider1
        '
        Me.errorProvider1.ContainerControl = Me
        '
        'gbReminder
        '
        Me.gbReminder.BackColor = System.Drawing.SystemColors.Control
        Me.gbReminder.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.gbReminder.Controls.Add(Me.lblAppCreated)
        Me.gbReminder.Controls.Add(Me.cboReminder)
        Me.gbReminder.Controls.Add(Me.chkReminder)
        Me.gbReminder.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbReminder.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbReminder.Location = New System.Drawing.Point(0, 242)
        Me.gbReminder.Name = "gbReminder"
        Me.gbReminder.Size = New System.Drawing.Size(644, 30)
        Me.gbReminder.TabIndex = 0
        Me.gbReminder.Visible = False
        Me.gbReminder.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
        '
        'lblAppCreated
        '
        Me.lblAppCreated.AutoSize = True
        Me.lblAppCreated.BackColor = System.Drawing.Color.Transparent
        Me.lblAppCreated.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAppCreated.Location = New System.Drawing.Point(213, 11)
        Me.lblAppCreated.Name = "lblAppCreated"
        Me.lblAppCreated.Size = New System.Drawing.Size(128, 13)
        Me.lblAppCreated.TabIndex = 2
        Me.lblAppCreated.Text = "Created on: {0:d} by {1}"
        Me.lblAppCreated.Visible = False
        '
        'TaskAppointmentsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(644, 681)
        Me.Controls.Add(Me.pnlAppointmentTime)
        Me.Controls.Add(Me.groupFooter)
        Me.Controls.Add(Me.gbReminder)
        Me.Controls.Add(Me.pnlRecurrenceInfo)
        Me.Controls.Add(Me.pnlSubject)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.TopRebar1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(516, 452)
        Me.Name = "TaskAppointmentsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Untitled - Appointment"
        CType(Me.pnlSubject, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSubject.ResumeLayout(False)
        Me.TableLayoutPanelGrid.ResumeLayout(False)
        Me.TableLayoutPanelGrid.PerformLayout()
        CType(Me.cmbPriority, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbCategories, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlAppointmentTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAppointmentTime.ResumeLayout(False)
        Me.pnlAppointmentTime.PerformLayout()
        CType(Me.pnlRecurrenceInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRecurrenceInfo.ResumeLayout(False)
        Me.pnlRecurrenceInfo.PerformLayout()
        CType(Me.pnlInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfo.ResumeLayout(False)
        CType(Me.groupFooter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupFooter.ResumeLayout(False)
        Me.splitAttachments.Panel1.ResumeLayout(False)
        Me.splitAttachments.Panel1.PerformLayout()
        Me.splitAttachments.Panel2.ResumeLayout(False)
        CType(Me.splitAttachments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitAttachments.ResumeLayout(False)
        CType(Me.cmAppointmentForm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        Me.TopRebar1.PerformLayout()
        CType(Me.errorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbReminder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbReminder.ResumeLayout(False)
        Me.gbReminder.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlSubject As Janus.Windows.EditControls.UIGroupBox

    Friend WithEvents pnlAppointmentTime As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents chkAllDayEvent As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents pnlRecurrenceInfo As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents lblRecurrence As System.Windows.Forms.Label
    Friend WithEvents lblRecurrenceInfo As System.Windows.Forms.Label
    Friend WithEvents pnlInfo As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents groupFooter As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents chkReminder As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents imageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmAppointmentForm As Janus.Windows.UI.CommandBars.UICommandManager
    Friend WithEvents UiCommandBar1 As Janus.Windows.UI.CommandBars.UICommandBar
    Friend WithEvents cmbCategories As WellaBex.Application.CategoriesComboBox
    Friend WithEvents cmbContacts As WellaBex.Application.ContactsComboBox
    Friend WithEvents cboReminder As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblCategory1 As System.Windows.Forms.Label
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents lblEndTime As System.Windows.Forms.Label
    Friend WithEvents txtSubject As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtDescription As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cmdSave As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDelete As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdRecurrence As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdSave1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdSeparator1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDelete1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdSeparator2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdRecurrence1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents txtLocation As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbPriority As PrioritiesComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents errorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents chkCalendar As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents calendarStart As DateTimeControl
    Friend WithEvents calendarEnd As DateTimeControl
    Friend WithEvents cmbAssignedTo As AssignedToComboBox
    Friend WithEvents lblAssignedTo As System.Windows.Forms.Label
    Friend WithEvents chkSendEmail As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbActivityType As WellaBex.Application.ActivityTypeComboBox
    Friend WithEvents cmdCompleted1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdCompleted As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents gbReminder As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents Separator2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdCancel1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdCancel As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEditEmailTemplate1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator3 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEditEmailTemplate As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents splitAttachments As System.Windows.Forms.SplitContainer
    Friend WithEvents AttachmentsDataTabPageControl1 As WellaBex.Application.AttachmentsDataTabPageControl
    Friend WithEvents cmbTimeZone As WellaBex.Application.NamedObjectsComboBox
    Friend WithEvents chkTimeZone As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblAppCreated As System.Windows.Forms.Label
    Friend WithEvents lnkCopyText As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbCategoryID2 As WellaBex.Application.NamedObjectsComboBox
    Friend WithEvents cmbCategoryID1 As WellaBex.Application.NamedObjectsComboBox
    Friend WithEvents lblCategory2 As System.Windows.Forms.Label
    Friend WithEvents lblCategoryLabel As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelGrid As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lnkInvite As System.Windows.Forms.LinkLabel
    Friend WithEvents txtInvite As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cmdSendInvites1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdSendInvites As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
