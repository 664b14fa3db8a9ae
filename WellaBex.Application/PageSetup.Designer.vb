<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PageSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    Private WithEvents fontDialog1 As System.Windows.Forms.FontDialog
    Private WithEvents imgPreview As System.Windows.Forms.ImageList
    Private WithEvents pageSetupDialog1 As System.Windows.Forms.PageSetupDialog
	Friend WithEvents UiCommandManager1 As Janus.Windows.UI.CommandBars.UICommandManager
	Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
	Friend WithEvents btnPaper As Janus.Windows.EditControls.UIButton
	Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
	Friend WithEvents btnOK As Janus.Windows.EditControls.UIButton
	Friend WithEvents tabControl1 As Janus.Windows.UI.Tab.UITab
	Friend WithEvents tabFormat As Janus.Windows.UI.Tab.UITabPage
	Friend WithEvents grbShading As Janus.Windows.EditControls.UIGroupBox
	Friend WithEvents chkShading As Janus.Windows.EditControls.UICheckBox
	Friend WithEvents grbFonts As Janus.Windows.EditControls.UIGroupBox
	Friend WithEvents label2 As System.Windows.Forms.Label
	Friend WithEvents btnHeading As Janus.Windows.EditControls.UIButton
	Friend WithEvents txtHeadingsFont As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents txtAppointmentFont As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents btnAppointments As Janus.Windows.EditControls.UIButton
	Friend WithEvents label3 As System.Windows.Forms.Label
	Friend WithEvents grbOptions As Janus.Windows.EditControls.UIGroupBox
	Friend WithEvents cboLayout As Janus.Windows.EditControls.UIComboBox
	Friend WithEvents lblLayout As System.Windows.Forms.Label
	Friend WithEvents lblEndTime As System.Windows.Forms.Label
	Friend WithEvents lblStartTime As System.Windows.Forms.Label
	Friend WithEvents chkCompress As Janus.Windows.EditControls.UICheckBox
	Friend WithEvents clcStartTime As Janus.Windows.CalendarCombo.CalendarCombo
	Friend WithEvents clcEndTime As Janus.Windows.CalendarCombo.CalendarCombo
	Friend WithEvents grbPreview As Janus.Windows.EditControls.UIGroupBox
	Friend WithEvents picPreview As System.Windows.Forms.PictureBox
	Friend WithEvents tabHeader As Janus.Windows.UI.Tab.UITabPage
	Friend WithEvents grbFooter As Janus.Windows.EditControls.UIGroupBox
	Friend WithEvents btnFooter As Janus.Windows.EditControls.UIButton
	Friend WithEvents txtFooter As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents txtLeftFooter As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents txtCenterFooter As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents txtRightFooter As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents grbHeader As Janus.Windows.EditControls.UIGroupBox
	Friend WithEvents txtLeftHeader As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents txtCenterHeader As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents txtRightHeader As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents btnHeader As Janus.Windows.EditControls.UIButton
	Friend WithEvents txtHeader As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents textBox1 As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents textBox2 As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents grbContainer As Janus.Windows.EditControls.UIGroupBox
	Friend WithEvents ToolBar As Janus.Windows.UI.CommandBars.UICommandBar
	Friend WithEvents lblCurrentView As System.Windows.Forms.Label
	Friend WithEvents grbBackground As Janus.Windows.EditControls.UIGroupBox
	Friend WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents cmdPageNumber As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdTotalPages As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDatePrinted As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdTimePrinted As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdUser As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPageNumber1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdTotalPages1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDatePrinted1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdTimePrinted1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdUser1 As Janus.Windows.UI.CommandBars.UICommand
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PageSetup))
        Me.cmdPageNumber = New Janus.Windows.UI.CommandBars.UICommand("cmdPageNumber")
        Me.cmdTotalPages = New Janus.Windows.UI.CommandBars.UICommand("cmdTotalPages")
        Me.cmdDatePrinted = New Janus.Windows.UI.CommandBars.UICommand("cmdDatePrinted")
        Me.cmdTimePrinted = New Janus.Windows.UI.CommandBars.UICommand("cmdTimePrinted")
        Me.cmdUser = New Janus.Windows.UI.CommandBars.UICommand("cmdUser")
        Me.cmdPageNumber1 = New Janus.Windows.UI.CommandBars.UICommand("cmdPageNumber")
        Me.cmdTotalPages1 = New Janus.Windows.UI.CommandBars.UICommand("cmdTotalPages")
        Me.cmdDatePrinted1 = New Janus.Windows.UI.CommandBars.UICommand("cmdDatePrinted")
        Me.cmdTimePrinted1 = New Janus.Windows.UI.CommandBars.UICommand("cmdTimePrinted")
        Me.cmdUser1 = New Janus.Windows.UI.CommandBars.UICommand("cmdUser")
        Me.fontDialog1 = New System.Windows.Forms.FontDialog
        Me.UiCommandManager1 = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.ToolBar = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.grbContainer = New Janus.Windows.EditControls.UIGroupBox
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.imgPreview = New System.Windows.Forms.ImageList(Me.components)
        Me.pageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.grbBackground = New Janus.Windows.EditControls.UIGroupBox
        Me.btnPaper = New Janus.Windows.EditControls.UIButton
        Me.btnCancel = New Janus.Windows.EditControls.UIButton
        Me.btnOK = New Janus.Windows.EditControls.UIButton
        Me.tabControl1 = New Janus.Windows.UI.Tab.UITab
        Me.tabFormat = New Janus.Windows.UI.Tab.UITabPage
        Me.grbShading = New Janus.Windows.EditControls.UIGroupBox
        Me.chkShading = New Janus.Windows.EditControls.UICheckBox
        Me.grbFonts = New Janus.Windows.EditControls.UIGroupBox
        Me.label2 = New System.Windows.Forms.Label
        Me.btnHeading = New Janus.Windows.EditControls.UIButton
        Me.txtHeadingsFont = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtAppointmentFont = New Janus.Windows.GridEX.EditControls.EditBox
        Me.btnAppointments = New Janus.Windows.EditControls.UIButton
        Me.label3 = New System.Windows.Forms.Label
        Me.grbOptions = New Janus.Windows.EditControls.UIGroupBox
        Me.cboLayout = New Janus.Windows.EditControls.UIComboBox
        Me.lblLayout = New System.Windows.Forms.Label
        Me.lblEndTime = New System.Windows.Forms.Label
        Me.lblStartTime = New System.Windows.Forms.Label
        Me.chkCompress = New Janus.Windows.EditControls.UICheckBox
        Me.clcStartTime = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.clcEndTime = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.grbPreview = New Janus.Windows.EditControls.UIGroupBox
        Me.picPreview = New System.Windows.Forms.PictureBox
        Me.tabHeader = New Janus.Windows.UI.Tab.UITabPage
        Me.grbFooter = New Janus.Windows.EditControls.UIGroupBox
        Me.btnFooter = New Janus.Windows.EditControls.UIButton
        Me.txtFooter = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtLeftFooter = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtCenterFooter = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtRightFooter = New Janus.Windows.GridEX.EditControls.EditBox
        Me.grbHeader = New Janus.Windows.EditControls.UIGroupBox
        Me.txtLeftHeader = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtCenterHeader = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtRightHeader = New Janus.Windows.GridEX.EditControls.EditBox
        Me.btnHeader = New Janus.Windows.EditControls.UIButton
        Me.txtHeader = New Janus.Windows.GridEX.EditControls.EditBox
        Me.textBox1 = New Janus.Windows.GridEX.EditControls.EditBox
        Me.textBox2 = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lblCurrentView = New System.Windows.Forms.Label
        CType(Me.UiCommandManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToolBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grbContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbContainer.SuspendLayout()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar1.SuspendLayout()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbBackground.SuspendLayout()
        CType(Me.tabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabControl1.SuspendLayout()
        Me.tabFormat.SuspendLayout()
        CType(Me.grbShading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbShading.SuspendLayout()
        CType(Me.grbFonts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbFonts.SuspendLayout()
        CType(Me.grbOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbOptions.SuspendLayout()
        CType(Me.grbPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbPreview.SuspendLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabHeader.SuspendLayout()
        CType(Me.grbFooter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbFooter.SuspendLayout()
        CType(Me.grbHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdPageNumber
        '
        Me.cmdPageNumber.ImageIndex = 0
        Me.cmdPageNumber.Key = "cmdPageNumber"
        Me.cmdPageNumber.Name = "cmdPageNumber"
        Me.cmdPageNumber.ToolTipText = "Page number"
        '
        'cmdTotalPages
        '
        Me.cmdTotalPages.ImageIndex = 1
        Me.cmdTotalPages.Key = "cmdTotalPages"
        Me.cmdTotalPages.Name = "cmdTotalPages"
        Me.cmdTotalPages.ToolTipText = "Total pages"
        '
        'cmdDatePrinted
        '
        Me.cmdDatePrinted.ImageIndex = 2
        Me.cmdDatePrinted.Key = "cmdDatePrinted"
        Me.cmdDatePrinted.Name = "cmdDatePrinted"
        Me.cmdDatePrinted.ToolTipText = "Date printed"
        '
        'cmdTimePrinted
        '
        Me.cmdTimePrinted.ImageIndex = 3
        Me.cmdTimePrinted.Key = "cmdTimePrinted"
        Me.cmdTimePrinted.Name = "cmdTimePrinted"
        Me.cmdTimePrinted.ToolTipText = "Time printed"
        '
        'cmdUser
        '
        Me.cmdUser.ImageIndex = 4
        Me.cmdUser.Key = "cmdUser"
        Me.cmdUser.Name = "cmdUser"
        Me.cmdUser.ToolTipText = "User name"
        '
        'cmdPageNumber1
        '
        Me.cmdPageNumber1.Key = "cmdPageNumber"
        Me.cmdPageNumber1.Name = "cmdPageNumber1"
        '
        'cmdTotalPages1
        '
        Me.cmdTotalPages1.Key = "cmdTotalPages"
        Me.cmdTotalPages1.Name = "cmdTotalPages1"
        '
        'cmdDatePrinted1
        '
        Me.cmdDatePrinted1.Key = "cmdDatePrinted"
        Me.cmdDatePrinted1.Name = "cmdDatePrinted1"
        '
        'cmdTimePrinted1
        '
        Me.cmdTimePrinted1.Key = "cmdTimePrinted"
        Me.cmdTimePrinted1.Name = "cmdTimePrinted1"
        '
        'cmdUser1
        '
        Me.cmdUser1.Key = "cmdUser"
        Me.cmdUser1.Name = "cmdUser1"
        '
        'UiCommandManager1
        '
        Me.UiCommandManager1.BottomRebar = Me.BottomRebar1
        Me.UiCommandManager1.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.ToolBar})
        Me.UiCommandManager1.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdPageNumber, Me.cmdTotalPages, Me.cmdDatePrinted, Me.cmdTimePrinted, Me.cmdUser})
        Me.UiCommandManager1.ContainerControl = Me.grbContainer
        Me.UiCommandManager1.Id = New System.Guid("93d7a47a-5227-41b3-9204-f8c3d1c7a7ac")
        Me.UiCommandManager1.ImageList = Me.imgToolbar
        Me.UiCommandManager1.LeftRebar = Me.LeftRebar1
        Me.UiCommandManager1.LockCommandBars = True
        Me.UiCommandManager1.RightRebar = Me.RightRebar1
        Me.UiCommandManager1.ShowCustomizeButton = Janus.Windows.UI.InheritableBoolean.[False]
        Me.UiCommandManager1.TopRebar = Me.TopRebar1
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.UiCommandManager1
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(0, 0)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'ToolBar
        '
        Me.ToolBar.CommandManager = Me.UiCommandManager1
        Me.ToolBar.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdPageNumber1, Me.cmdTotalPages1, Me.cmdDatePrinted1, Me.cmdTimePrinted1, Me.cmdUser1})
        Me.ToolBar.Enabled = False
        Me.ToolBar.Key = "CommandBar1"
        Me.ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.RowIndex = 0
        Me.ToolBar.Size = New System.Drawing.Size(112, 28)
        Me.ToolBar.Text = "CommandBar1"
        '
        'grbContainer
        '
        Me.grbContainer.BackColor = System.Drawing.Color.Transparent
        Me.grbContainer.Controls.Add(Me.TopRebar1)
        Me.grbContainer.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.grbContainer.Location = New System.Drawing.Point(187, 256)
        Me.grbContainer.Name = "grbContainer"
        Me.grbContainer.Size = New System.Drawing.Size(112, 26)
        Me.grbContainer.TabIndex = 2
        Me.grbContainer.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'TopRebar1
        '
        Me.TopRebar1.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.ToolBar})
        Me.TopRebar1.CommandManager = Me.UiCommandManager1
        Me.TopRebar1.Controls.Add(Me.ToolBar)
        Me.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New System.Drawing.Point(0, 0)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New System.Drawing.Size(112, 28)
        '
        'imgToolbar
        '
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.imgToolbar.Images.SetKeyName(0, "")
        Me.imgToolbar.Images.SetKeyName(1, "")
        Me.imgToolbar.Images.SetKeyName(2, "")
        Me.imgToolbar.Images.SetKeyName(3, "")
        Me.imgToolbar.Images.SetKeyName(4, "")
        '
        'LeftRebar1
        '
        Me.LeftRebar1.CommandManager = Me.UiCommandManager1
        Me.LeftRebar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftRebar1.Location = New System.Drawing.Point(0, 0)
        Me.LeftRebar1.Name = "LeftRebar1"
        Me.LeftRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'RightRebar1
        '
        Me.RightRebar1.CommandManager = Me.UiCommandManager1
        Me.RightRebar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.RightRebar1.Location = New System.Drawing.Point(0, 0)
        Me.RightRebar1.Name = "RightRebar1"
        Me.RightRebar1.Size = New System.Drawing.Size(0, 0)
        '
        'imgPreview
        '
        Me.imgPreview.ImageStream = CType(resources.GetObject("imgPreview.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgPreview.TransparentColor = System.Drawing.Color.Magenta
        Me.imgPreview.Images.SetKeyName(0, "")
        Me.imgPreview.Images.SetKeyName(1, "")
        Me.imgPreview.Images.SetKeyName(2, "")
        Me.imgPreview.Images.SetKeyName(3, "")
        Me.imgPreview.Images.SetKeyName(4, "")
        Me.imgPreview.Images.SetKeyName(5, "")
        '
        'grbBackground
        '
        Me.grbBackground.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.MetalBlue
        Me.grbBackground.Controls.Add(Me.btnPaper)
        Me.grbBackground.Controls.Add(Me.btnCancel)
        Me.grbBackground.Controls.Add(Me.btnOK)
        Me.grbBackground.Controls.Add(Me.tabControl1)
        Me.grbBackground.Controls.Add(Me.lblCurrentView)
        Me.grbBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grbBackground.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.grbBackground.Location = New System.Drawing.Point(0, 0)
        Me.grbBackground.Name = "grbBackground"
        Me.grbBackground.Size = New System.Drawing.Size(502, 392)
        Me.grbBackground.TabIndex = 0
        Me.grbBackground.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'btnPaper
        '
        Me.btnPaper.Location = New System.Drawing.Point(404, 8)
        Me.btnPaper.Name = "btnPaper"
        Me.btnPaper.Size = New System.Drawing.Size(88, 24)
        Me.btnPaper.TabIndex = 16
        Me.btnPaper.Text = "Paper"
        Me.btnPaper.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(416, 360)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(328, 360)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "OK"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'tabControl1
        '
        Me.tabControl1.BackColor = System.Drawing.Color.Transparent
        Me.tabControl1.Location = New System.Drawing.Point(8, 40)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.Size = New System.Drawing.Size(488, 312)
        Me.tabControl1.TabIndex = 12
        Me.tabControl1.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.tabFormat, Me.tabHeader})
        Me.tabControl1.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.Office2003
        '
        'tabFormat
        '
        Me.tabFormat.Controls.Add(Me.grbShading)
        Me.tabFormat.Controls.Add(Me.grbFonts)
        Me.tabFormat.Controls.Add(Me.grbOptions)
        Me.tabFormat.Controls.Add(Me.grbPreview)
        Me.tabFormat.Location = New System.Drawing.Point(1, 21)
        Me.tabFormat.Name = "tabFormat"
        Me.tabFormat.Size = New System.Drawing.Size(486, 290)
        Me.tabFormat.TabStop = True
        Me.tabFormat.Text = "Format"
        '
        'grbShading
        '
        Me.grbShading.BackColor = System.Drawing.Color.Transparent
        Me.grbShading.Controls.Add(Me.chkShading)
        Me.grbShading.Location = New System.Drawing.Point(240, 232)
        Me.grbShading.Name = "grbShading"
        Me.grbShading.Size = New System.Drawing.Size(240, 52)
        Me.grbShading.TabIndex = 0
        Me.grbShading.Text = "Shading"
        Me.grbShading.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'chkShading
        '
        Me.chkShading.Location = New System.Drawing.Point(12, 20)
        Me.chkShading.Name = "chkShading"
        Me.chkShading.Size = New System.Drawing.Size(144, 16)
        Me.chkShading.TabIndex = 0
        Me.chkShading.Text = "Print using &gray shading"
        '
        'grbFonts
        '
        Me.grbFonts.BackColor = System.Drawing.Color.Transparent
        Me.grbFonts.Controls.Add(Me.label2)
        Me.grbFonts.Controls.Add(Me.btnHeading)
        Me.grbFonts.Controls.Add(Me.txtHeadingsFont)
        Me.grbFonts.Controls.Add(Me.txtAppointmentFont)
        Me.grbFonts.Controls.Add(Me.btnAppointments)
        Me.grbFonts.Controls.Add(Me.label3)
        Me.grbFonts.Location = New System.Drawing.Point(240, 112)
        Me.grbFonts.Name = "grbFonts"
        Me.grbFonts.Size = New System.Drawing.Size(240, 120)
        Me.grbFonts.TabIndex = 1
        Me.grbFonts.Text = "Fonts"
        Me.grbFonts.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.BackColor = System.Drawing.Color.Transparent
        Me.label2.Location = New System.Drawing.Point(8, 24)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(76, 13)
        Me.label2.TabIndex = 2
        Me.label2.Text = "Date headings"
        '
        'btnHeading
        '
        Me.btnHeading.BackColor = System.Drawing.SystemColors.Control
        Me.btnHeading.Location = New System.Drawing.Point(152, 42)
        Me.btnHeading.Name = "btnHeading"
        Me.btnHeading.Size = New System.Drawing.Size(68, 22)
        Me.btnHeading.TabIndex = 1
        Me.btnHeading.Text = "&Font..."
        Me.btnHeading.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'txtHeadingsFont
        '
        Me.txtHeadingsFont.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtHeadingsFont.Location = New System.Drawing.Point(8, 43)
        Me.txtHeadingsFont.Name = "txtHeadingsFont"
        Me.txtHeadingsFont.ReadOnly = True
        Me.txtHeadingsFont.Size = New System.Drawing.Size(136, 20)
        Me.txtHeadingsFont.TabIndex = 0
        Me.txtHeadingsFont.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtHeadingsFont.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtAppointmentFont
        '
        Me.txtAppointmentFont.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtAppointmentFont.Location = New System.Drawing.Point(8, 88)
        Me.txtAppointmentFont.Name = "txtAppointmentFont"
        Me.txtAppointmentFont.ReadOnly = True
        Me.txtAppointmentFont.Size = New System.Drawing.Size(136, 20)
        Me.txtAppointmentFont.TabIndex = 0
        Me.txtAppointmentFont.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtAppointmentFont.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'btnAppointments
        '
        Me.btnAppointments.Location = New System.Drawing.Point(152, 87)
        Me.btnAppointments.Name = "btnAppointments"
        Me.btnAppointments.Size = New System.Drawing.Size(68, 22)
        Me.btnAppointments.TabIndex = 1
        Me.btnAppointments.Text = "F&ont..."
        Me.btnAppointments.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.BackColor = System.Drawing.Color.Transparent
        Me.label3.Location = New System.Drawing.Point(8, 69)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(71, 13)
        Me.label3.TabIndex = 2
        Me.label3.Text = "Appointments"
        '
        'grbOptions
        '
        Me.grbOptions.BackColor = System.Drawing.Color.Transparent
        Me.grbOptions.Controls.Add(Me.cboLayout)
        Me.grbOptions.Controls.Add(Me.lblLayout)
        Me.grbOptions.Controls.Add(Me.lblEndTime)
        Me.grbOptions.Controls.Add(Me.lblStartTime)
        Me.grbOptions.Controls.Add(Me.chkCompress)
        Me.grbOptions.Controls.Add(Me.clcStartTime)
        Me.grbOptions.Controls.Add(Me.clcEndTime)
        Me.grbOptions.Location = New System.Drawing.Point(8, 112)
        Me.grbOptions.Name = "grbOptions"
        Me.grbOptions.Size = New System.Drawing.Size(230, 172)
        Me.grbOptions.TabIndex = 2
        Me.grbOptions.Text = "Options"
        Me.grbOptions.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'cboLayout
        '
        Me.cboLayout.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cboLayout.Location = New System.Drawing.Point(72, 24)
        Me.cboLayout.Name = "cboLayout"
        Me.cboLayout.Size = New System.Drawing.Size(120, 20)
        Me.cboLayout.TabIndex = 1
        Me.cboLayout.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'lblLayout
        '
        Me.lblLayout.AutoSize = True
        Me.lblLayout.BackColor = System.Drawing.Color.Transparent
        Me.lblLayout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblLayout.Location = New System.Drawing.Point(8, 28)
        Me.lblLayout.Name = "lblLayout"
        Me.lblLayout.Size = New System.Drawing.Size(42, 13)
        Me.lblLayout.TabIndex = 0
        Me.lblLayout.Text = "La&yout:"
        '
        'lblEndTime
        '
        Me.lblEndTime.AutoSize = True
        Me.lblEndTime.BackColor = System.Drawing.Color.Transparent
        Me.lblEndTime.Enabled = False
        Me.lblEndTime.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblEndTime.Location = New System.Drawing.Point(8, 84)
        Me.lblEndTime.Name = "lblEndTime"
        Me.lblEndTime.Size = New System.Drawing.Size(43, 13)
        Me.lblEndTime.TabIndex = 0
        Me.lblEndTime.Text = "Print &to:"
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.BackColor = System.Drawing.Color.Transparent
        Me.lblStartTime.Enabled = False
        Me.lblStartTime.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblStartTime.Location = New System.Drawing.Point(8, 56)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(54, 13)
        Me.lblStartTime.TabIndex = 0
        Me.lblStartTime.Text = "Print fro&m:"
        '
        'chkCompress
        '
        Me.chkCompress.Location = New System.Drawing.Point(8, 112)
        Me.chkCompress.Name = "chkCompress"
        Me.chkCompress.Size = New System.Drawing.Size(128, 16)
        Me.chkCompress.TabIndex = 0
        Me.chkCompress.Text = "Compress weekends"
        Me.chkCompress.Visible = False
        '
        'clcStartTime
        '
        Me.clcStartTime.CustomFormat = "h:mm tt"
        Me.clcStartTime.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Time
        Me.clcStartTime.DropDownCalendar.FirstMonth = New Date(2006, 3, 1, 0, 0, 0, 0)
        Me.clcStartTime.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.clcStartTime.Enabled = False
        Me.clcStartTime.Location = New System.Drawing.Point(72, 52)
        Me.clcStartTime.MinuteIncrement = 15
        Me.clcStartTime.Name = "clcStartTime"
        Me.clcStartTime.ShowDropDown = False
        Me.clcStartTime.ShowUpDown = True
        Me.clcStartTime.Size = New System.Drawing.Size(120, 20)
        Me.clcStartTime.TabIndex = 4
        Me.clcStartTime.Value = New Date(2002, 1, 18, 0, 0, 0, 0)
        Me.clcStartTime.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        '
        'clcEndTime
        '
        Me.clcEndTime.CustomFormat = "h:mm tt"
        Me.clcEndTime.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Time
        Me.clcEndTime.DropDownCalendar.FirstMonth = New Date(2006, 3, 1, 0, 0, 0, 0)
        Me.clcEndTime.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.clcEndTime.Enabled = False
        Me.clcEndTime.Location = New System.Drawing.Point(72, 80)
        Me.clcEndTime.MinuteIncrement = 15
        Me.clcEndTime.Name = "clcEndTime"
        Me.clcEndTime.ShowDropDown = False
        Me.clcEndTime.ShowUpDown = True
        Me.clcEndTime.Size = New System.Drawing.Size(120, 20)
        Me.clcEndTime.TabIndex = 4
        Me.clcEndTime.Value = New Date(2002, 1, 18, 0, 0, 0, 0)
        Me.clcEndTime.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        '
        'grbPreview
        '
        Me.grbPreview.BackColor = System.Drawing.Color.Transparent
        Me.grbPreview.Controls.Add(Me.picPreview)
        Me.grbPreview.Location = New System.Drawing.Point(152, 8)
        Me.grbPreview.Name = "grbPreview"
        Me.grbPreview.Size = New System.Drawing.Size(163, 98)
        Me.grbPreview.TabIndex = 3
        Me.grbPreview.Text = "Preview:"
        Me.grbPreview.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'picPreview
        '
        Me.picPreview.Location = New System.Drawing.Point(18, 16)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(127, 76)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picPreview.TabIndex = 0
        Me.picPreview.TabStop = False
        '
        'tabHeader
        '
        Me.tabHeader.Controls.Add(Me.grbFooter)
        Me.tabHeader.Controls.Add(Me.grbHeader)
        Me.tabHeader.Controls.Add(Me.grbContainer)
        Me.tabHeader.Location = New System.Drawing.Point(1, 21)
        Me.tabHeader.Name = "tabHeader"
        Me.tabHeader.Size = New System.Drawing.Size(488, 312)
        Me.tabHeader.TabStop = True
        Me.tabHeader.Text = "Header/Footer"
        Me.tabHeader.Visible = False
        '
        'grbFooter
        '
        Me.grbFooter.BackColor = System.Drawing.Color.Transparent
        Me.grbFooter.Controls.Add(Me.btnFooter)
        Me.grbFooter.Controls.Add(Me.txtFooter)
        Me.grbFooter.Controls.Add(Me.txtLeftFooter)
        Me.grbFooter.Controls.Add(Me.txtCenterFooter)
        Me.grbFooter.Controls.Add(Me.txtRightFooter)
        Me.grbFooter.Location = New System.Drawing.Point(8, 136)
        Me.grbFooter.Name = "grbFooter"
        Me.grbFooter.Size = New System.Drawing.Size(464, 112)
        Me.grbFooter.TabIndex = 0
        Me.grbFooter.Text = "Footer"
        Me.grbFooter.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'btnFooter
        '
        Me.btnFooter.Location = New System.Drawing.Point(168, 22)
        Me.btnFooter.Name = "btnFooter"
        Me.btnFooter.Size = New System.Drawing.Size(72, 22)
        Me.btnFooter.TabIndex = 9
        Me.btnFooter.Text = "F&ont..."
        Me.btnFooter.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'txtFooter
        '
        Me.txtFooter.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtFooter.Location = New System.Drawing.Point(8, 24)
        Me.txtFooter.Name = "txtFooter"
        Me.txtFooter.ReadOnly = True
        Me.txtFooter.Size = New System.Drawing.Size(152, 20)
        Me.txtFooter.TabIndex = 8
        Me.txtFooter.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtFooter.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtLeftFooter
        '
        Me.txtLeftFooter.AcceptsReturn = True
        Me.txtLeftFooter.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtLeftFooter.Location = New System.Drawing.Point(8, 52)
        Me.txtLeftFooter.Multiline = True
        Me.txtLeftFooter.Name = "txtLeftFooter"
        Me.txtLeftFooter.Size = New System.Drawing.Size(150, 49)
        Me.txtLeftFooter.TabIndex = 12
        Me.txtLeftFooter.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtLeftFooter.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtCenterFooter
        '
        Me.txtCenterFooter.AcceptsReturn = True
        Me.txtCenterFooter.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtCenterFooter.Location = New System.Drawing.Point(158, 52)
        Me.txtCenterFooter.Multiline = True
        Me.txtCenterFooter.Name = "txtCenterFooter"
        Me.txtCenterFooter.Size = New System.Drawing.Size(150, 49)
        Me.txtCenterFooter.TabIndex = 11
        Me.txtCenterFooter.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtCenterFooter.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtRightFooter
        '
        Me.txtRightFooter.AcceptsReturn = True
        Me.txtRightFooter.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtRightFooter.Location = New System.Drawing.Point(308, 52)
        Me.txtRightFooter.Multiline = True
        Me.txtRightFooter.Name = "txtRightFooter"
        Me.txtRightFooter.Size = New System.Drawing.Size(150, 49)
        Me.txtRightFooter.TabIndex = 10
        Me.txtRightFooter.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtRightFooter.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'grbHeader
        '
        Me.grbHeader.BackColor = System.Drawing.Color.Transparent
        Me.grbHeader.Controls.Add(Me.txtLeftHeader)
        Me.grbHeader.Controls.Add(Me.txtCenterHeader)
        Me.grbHeader.Controls.Add(Me.txtRightHeader)
        Me.grbHeader.Controls.Add(Me.btnHeader)
        Me.grbHeader.Controls.Add(Me.txtHeader)
        Me.grbHeader.Controls.Add(Me.textBox1)
        Me.grbHeader.Controls.Add(Me.textBox2)
        Me.grbHeader.Location = New System.Drawing.Point(8, 8)
        Me.grbHeader.Name = "grbHeader"
        Me.grbHeader.Size = New System.Drawing.Size(464, 120)
        Me.grbHeader.TabIndex = 1
        Me.grbHeader.Text = "Header"
        Me.grbHeader.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'txtLeftHeader
        '
        Me.txtLeftHeader.AcceptsReturn = True
        Me.txtLeftHeader.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtLeftHeader.Location = New System.Drawing.Point(8, 64)
        Me.txtLeftHeader.Multiline = True
        Me.txtLeftHeader.Name = "txtLeftHeader"
        Me.txtLeftHeader.Size = New System.Drawing.Size(150, 49)
        Me.txtLeftHeader.TabIndex = 11
        Me.txtLeftHeader.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtLeftHeader.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtCenterHeader
        '
        Me.txtCenterHeader.AcceptsReturn = True
        Me.txtCenterHeader.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtCenterHeader.Location = New System.Drawing.Point(158, 64)
        Me.txtCenterHeader.Multiline = True
        Me.txtCenterHeader.Name = "txtCenterHeader"
        Me.txtCenterHeader.Size = New System.Drawing.Size(150, 49)
        Me.txtCenterHeader.TabIndex = 10
        Me.txtCenterHeader.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtCenterHeader.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtRightHeader
        '
        Me.txtRightHeader.AcceptsReturn = True
        Me.txtRightHeader.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtRightHeader.Location = New System.Drawing.Point(308, 64)
        Me.txtRightHeader.Multiline = True
        Me.txtRightHeader.Name = "txtRightHeader"
        Me.txtRightHeader.Size = New System.Drawing.Size(150, 49)
        Me.txtRightHeader.TabIndex = 9
        Me.txtRightHeader.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtRightHeader.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'btnHeader
        '
        Me.btnHeader.BackColor = System.Drawing.SystemColors.Control
        Me.btnHeader.Location = New System.Drawing.Point(168, 30)
        Me.btnHeader.Name = "btnHeader"
        Me.btnHeader.Size = New System.Drawing.Size(72, 22)
        Me.btnHeader.TabIndex = 8
        Me.btnHeader.Text = "&Font..."
        Me.btnHeader.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'txtHeader
        '
        Me.txtHeader.BackColor = System.Drawing.SystemColors.Menu
        Me.txtHeader.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtHeader.Location = New System.Drawing.Point(8, 32)
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.ReadOnly = True
        Me.txtHeader.Size = New System.Drawing.Size(152, 20)
        Me.txtHeader.TabIndex = 7
        Me.txtHeader.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtHeader.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'textBox1
        '
        Me.textBox1.AcceptsReturn = True
        Me.textBox1.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.textBox1.Location = New System.Drawing.Point(152, 64)
        Me.textBox1.Multiline = True
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(150, 49)
        Me.textBox1.TabIndex = 10
        Me.textBox1.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        '
        'textBox2
        '
        Me.textBox2.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.textBox2.Location = New System.Drawing.Point(304, 64)
        Me.textBox2.Multiline = True
        Me.textBox2.Name = "textBox2"
        Me.textBox2.Size = New System.Drawing.Size(150, 49)
        Me.textBox2.TabIndex = 9
        Me.textBox2.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        '
        'lblCurrentView
        '
        Me.lblCurrentView.AutoSize = True
        Me.lblCurrentView.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentView.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblCurrentView.Location = New System.Drawing.Point(12, 12)
        Me.lblCurrentView.Name = "lblCurrentView"
        Me.lblCurrentView.Size = New System.Drawing.Size(101, 16)
        Me.lblCurrentView.TabIndex = 15
        Me.lblCurrentView.Text = "Current view: "
        '
        'PageSetup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(502, 392)
        Me.Controls.Add(Me.grbBackground)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PageSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Page Setup"
        CType(Me.UiCommandManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToolBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grbContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbContainer.ResumeLayout(False)
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbBackground.ResumeLayout(False)
        Me.grbBackground.PerformLayout()
        CType(Me.tabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabControl1.ResumeLayout(False)
        Me.tabFormat.ResumeLayout(False)
        CType(Me.grbShading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbShading.ResumeLayout(False)
        CType(Me.grbFonts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbFonts.ResumeLayout(False)
        Me.grbFonts.PerformLayout()
        CType(Me.grbOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbOptions.ResumeLayout(False)
        Me.grbOptions.PerformLayout()
        CType(Me.grbPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbPreview.ResumeLayout(False)
        Me.grbPreview.PerformLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabHeader.ResumeLayout(False)
        CType(Me.grbFooter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbFooter.ResumeLayout(False)
        Me.grbFooter.PerformLayout()
        CType(Me.grbHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbHeader.ResumeLayout(False)
        Me.grbHeader.PerformLayout()
        Me.ResumeLayout(False)

	End Sub
    Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar


End Class
