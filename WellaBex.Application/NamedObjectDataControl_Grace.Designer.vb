<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NamedObjectDataControl_Grace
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
    Dim UiComboBoxItem1 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem14 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem15 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem16 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem17 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem18 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem19 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem20 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem2 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem3 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem4 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem5 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem6 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem7 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem8 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem9 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem10 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem11 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem12 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem13 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem28 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem29 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem30 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem31 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem32 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem33 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem34 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem35 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem36 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem37 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem21 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem22 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem23 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem24 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem25 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem26 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem27 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem38 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem39 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem40 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem41 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem42 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Dim UiComboBoxItem43 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
    Me.txtNote = New Janus.Windows.GridEX.EditControls.EditBox
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label4 = New System.Windows.Forms.Label
    Me.Label3 = New System.Windows.Forms.Label
    Me.calendarEnteredDate = New Janus.Windows.CalendarCombo.CalendarCombo
    Me.Label11 = New System.Windows.Forms.Label
    Me.cmbNamedObjectRep = New WellaBex.Application.UsersComboBox
    Me.chkEnabled = New Janus.Windows.EditControls.UICheckBox
    Me.UiTab1 = New Janus.Windows.UI.Tab.UITab
    Me.UiTabPage1 = New Janus.Windows.UI.Tab.UITabPage
    Me.txtPlanForGAP = New Janus.Windows.GridEX.EditControls.EditBox
    Me.UiTabPage2 = New Janus.Windows.UI.Tab.UITabPage
    Me.txtSolutionPlan = New Janus.Windows.GridEX.EditControls.EditBox
    Me.txtRating = New Janus.Windows.GridEX.EditControls.EditBox
    Me.cmbSelectObstacle = New Janus.Windows.EditControls.UIComboBox
    Me.Label6 = New System.Windows.Forms.Label
    Me.Label5 = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.UiTabPage3 = New Janus.Windows.UI.Tab.UITabPage
    Me.ActionPlan5 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.OurValue5 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.ActionPlan4 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.OurValue4 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.ActionPlan3 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.OurValue3 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.ActionPlan2 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.TheirValue5 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.OurValue2 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.TheirValue4 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.ActionPlan1 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.TheirValue3 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.OurValue1 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.Competitor5 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.TheirValue2 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.Competitor4 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.Label10 = New System.Windows.Forms.Label
    Me.Competitor3 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.TheirValue1 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.Competitor2 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.Label9 = New System.Windows.Forms.Label
    Me.Competitor1 = New Janus.Windows.GridEX.EditControls.EditBox
    Me.Label8 = New System.Windows.Forms.Label
    Me.Label15 = New System.Windows.Forms.Label
    Me.Label14 = New System.Windows.Forms.Label
    Me.Label13 = New System.Windows.Forms.Label
    Me.Label12 = New System.Windows.Forms.Label
    Me.Label7 = New System.Windows.Forms.Label
    Me.UiTabPage4 = New Janus.Windows.UI.Tab.UITabPage
    Me.txtTerritoryTopic = New Janus.Windows.GridEX.EditControls.EditBox
    Me.cmbTerritoryTopic = New Janus.Windows.EditControls.UIComboBox
    Me.Label16 = New System.Windows.Forms.Label
    Me.Label17 = New System.Windows.Forms.Label
    Me.UiTabPage5 = New Janus.Windows.UI.Tab.UITabPage
    Me.txtLongRangePlans = New Janus.Windows.GridEX.EditControls.EditBox
    Me.UiTabPage6 = New Janus.Windows.UI.Tab.UITabPage
    Me.txtPersonalTopic = New Janus.Windows.GridEX.EditControls.EditBox
    Me.cmbPersonalTopic = New Janus.Windows.EditControls.UIComboBox
    Me.Label18 = New System.Windows.Forms.Label
    Me.Label19 = New System.Windows.Forms.Label
    Me.cmbRegion = New Janus.Windows.EditControls.UIComboBox
    Me.btnBrowse = New Janus.Windows.EditControls.UIButton
    Me.btnSave = New Janus.Windows.EditControls.UIButton
    CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.UiTab1.SuspendLayout()
    Me.UiTabPage1.SuspendLayout()
    Me.UiTabPage2.SuspendLayout()
    Me.UiTabPage3.SuspendLayout()
    Me.UiTabPage4.SuspendLayout()
    Me.UiTabPage5.SuspendLayout()
    Me.UiTabPage6.SuspendLayout()
    Me.SuspendLayout()
    '
    'txtNote
    '
    Me.txtNote.AcceptsReturn = True
    Me.txtNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.txtNote.Location = New System.Drawing.Point(14, 233)
    Me.txtNote.Multiline = True
    Me.txtNote.Name = "txtNote"
    Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.txtNote.Size = New System.Drawing.Size(770, 74)
    Me.txtNote.TabIndex = 29
    Me.txtNote.Visible = False
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.BackColor = System.Drawing.Color.Transparent
    Me.Label2.Location = New System.Drawing.Point(9, 8)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(44, 13)
    Me.Label2.TabIndex = 6
    Me.Label2.Text = "Region:"
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.BackColor = System.Drawing.Color.Transparent
    Me.Label4.Location = New System.Drawing.Point(11, 217)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(60, 13)
    Me.Label4.TabIndex = 28
    Me.Label4.Text = "Description"
    Me.Label4.Visible = False
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.BackColor = System.Drawing.Color.Transparent
    Me.Label3.Location = New System.Drawing.Point(276, 38)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(58, 13)
    Me.Label3.TabIndex = 10
    Me.Label3.Text = "Enter Date"
    Me.Label3.Visible = False
    '
    'calendarEnteredDate
    '
    Me.calendarEnteredDate.BackColor = System.Drawing.SystemColors.Control
    Me.calendarEnteredDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
    Me.calendarEnteredDate.Location = New System.Drawing.Point(340, 35)
    Me.calendarEnteredDate.Name = "calendarEnteredDate"
    Me.calendarEnteredDate.ReadOnly = True
    Me.calendarEnteredDate.ShowDropDown = False
    Me.calendarEnteredDate.Size = New System.Drawing.Size(180, 20)
    Me.calendarEnteredDate.TabIndex = 11
    Me.calendarEnteredDate.Value = New Date(2011, 5, 27, 0, 0, 0, 0)
    Me.calendarEnteredDate.Visible = False
    Me.calendarEnteredDate.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
    '
    'Label11
    '
    Me.Label11.AutoSize = True
    Me.Label11.BackColor = System.Drawing.Color.Transparent
    Me.Label11.Location = New System.Drawing.Point(9, 63)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(38, 13)
    Me.Label11.TabIndex = 16
    Me.Label11.Text = "Owner"
    Me.Label11.Visible = False
    '
    'cmbNamedObjectRep
    '
    Me.cmbNamedObjectRep.Location = New System.Drawing.Point(68, 59)
    Me.cmbNamedObjectRep.Name = "cmbNamedObjectRep"
    Me.cmbNamedObjectRep.ShowIncludeAllSelector = False
    Me.cmbNamedObjectRep.ShowNoChange = False
    Me.cmbNamedObjectRep.ShowUsersMode = WellaBex.Application.ShowUsersMode.MyScope
    Me.cmbNamedObjectRep.Size = New System.Drawing.Size(180, 20)
    Me.cmbNamedObjectRep.TabIndex = 30
    Me.cmbNamedObjectRep.Visible = False
    Me.cmbNamedObjectRep.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
    '
    'chkEnabled
    '
    Me.chkEnabled.Location = New System.Drawing.Point(73, 32)
    Me.chkEnabled.Name = "chkEnabled"
    Me.chkEnabled.Size = New System.Drawing.Size(104, 23)
    Me.chkEnabled.TabIndex = 31
    Me.chkEnabled.Text = "Enabled"
    Me.chkEnabled.Visible = False
    Me.chkEnabled.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
    '
    'UiTab1
    '
    Me.UiTab1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.UiTab1.Location = New System.Drawing.Point(0, 31)
    Me.UiTab1.MultiLine = True
    Me.UiTab1.Name = "UiTab1"
    Me.UiTab1.Size = New System.Drawing.Size(784, 276)
    Me.UiTab1.TabIndex = 32
    Me.UiTab1.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.UiTabPage1, Me.UiTabPage2, Me.UiTabPage3, Me.UiTabPage4, Me.UiTabPage5, Me.UiTabPage6})
    Me.UiTab1.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.Office2007
    '
    'UiTabPage1
    '
    Me.UiTabPage1.Controls.Add(Me.txtPlanForGAP)
    Me.UiTabPage1.Location = New System.Drawing.Point(1, 39)
    Me.UiTabPage1.Name = "UiTabPage1"
    Me.UiTabPage1.Size = New System.Drawing.Size(782, 236)
    Me.UiTabPage1.TabStop = True
    Me.UiTabPage1.Text = "Plan for GAP"
    '
    'txtPlanForGAP
    '
    Me.txtPlanForGAP.AcceptsReturn = True
    Me.txtPlanForGAP.Dock = System.Windows.Forms.DockStyle.Fill
    Me.txtPlanForGAP.Location = New System.Drawing.Point(0, 0)
    Me.txtPlanForGAP.MaxLength = 500000
    Me.txtPlanForGAP.Multiline = True
    Me.txtPlanForGAP.Name = "txtPlanForGAP"
    Me.txtPlanForGAP.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.txtPlanForGAP.Size = New System.Drawing.Size(782, 236)
    Me.txtPlanForGAP.TabIndex = 3
    '
    'UiTabPage2
    '
    Me.UiTabPage2.Controls.Add(Me.txtSolutionPlan)
    Me.UiTabPage2.Controls.Add(Me.txtRating)
    Me.UiTabPage2.Controls.Add(Me.cmbSelectObstacle)
    Me.UiTabPage2.Controls.Add(Me.Label6)
    Me.UiTabPage2.Controls.Add(Me.Label5)
    Me.UiTabPage2.Controls.Add(Me.Label1)
    Me.UiTabPage2.Location = New System.Drawing.Point(1, 39)
    Me.UiTabPage2.Name = "UiTabPage2"
    Me.UiTabPage2.Size = New System.Drawing.Size(782, 236)
    Me.UiTabPage2.TabStop = True
    Me.UiTabPage2.Text = "Territory Business Obstacles && Solutions"
    '
    'txtSolutionPlan
    '
    Me.txtSolutionPlan.AcceptsReturn = True
    Me.txtSolutionPlan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.txtSolutionPlan.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.txtSolutionPlan.Location = New System.Drawing.Point(14, 78)
    Me.txtSolutionPlan.MaxLength = 500000
    Me.txtSolutionPlan.Multiline = True
    Me.txtSolutionPlan.Name = "txtSolutionPlan"
    Me.txtSolutionPlan.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.txtSolutionPlan.Size = New System.Drawing.Size(765, 155)
    Me.txtSolutionPlan.TabIndex = 9
    '
    'txtRating
    '
    Me.txtRating.AcceptsReturn = True
    Me.txtRating.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.txtRating.Location = New System.Drawing.Point(72, 30)
    Me.txtRating.MaxLength = 500000
    Me.txtRating.Name = "txtRating"
    Me.txtRating.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.txtRating.Size = New System.Drawing.Size(179, 20)
    Me.txtRating.TabIndex = 9
    '
    'cmbSelectObstacle
    '
    Me.cmbSelectObstacle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmbSelectObstacle.BorderStyle = Janus.Windows.UI.BorderStyle.Flat
    UiComboBoxItem1.FormatStyle.Alpha = 0
    UiComboBoxItem1.IsSeparator = False
    UiComboBoxItem1.Text = "Territory Potential"
    UiComboBoxItem1.Value = "TERRITORY_POTENTIAL"
    UiComboBoxItem14.FormatStyle.Alpha = 0
    UiComboBoxItem14.IsSeparator = False
    UiComboBoxItem14.Text = "Product Knowledge"
    UiComboBoxItem14.Value = "PRODUCT_KNOWLEDGE"
    UiComboBoxItem15.FormatStyle.Alpha = 0
    UiComboBoxItem15.IsSeparator = False
    UiComboBoxItem15.Text = "Customer Knowledge"
    UiComboBoxItem15.Value = "CUSTOMER_KNOWLEDGE"
    UiComboBoxItem16.FormatStyle.Alpha = 0
    UiComboBoxItem16.IsSeparator = False
    UiComboBoxItem16.Text = "Marketing && Techical Support"
    UiComboBoxItem16.Value = "MARKETING_TECH_SUPPORT"
    UiComboBoxItem17.FormatStyle.Alpha = 0
    UiComboBoxItem17.IsSeparator = False
    UiComboBoxItem17.Text = "Territory Knowledge"
    UiComboBoxItem17.Value = "TERRITORY_KNOWLEDGE"
    UiComboBoxItem18.FormatStyle.Alpha = 0
    UiComboBoxItem18.IsSeparator = False
    UiComboBoxItem18.Text = "Key Contact Access"
    UiComboBoxItem18.Value = "KEY_CONTACT_ACCESS"
    UiComboBoxItem19.FormatStyle.Alpha = 0
    UiComboBoxItem19.IsSeparator = False
    UiComboBoxItem19.Text = "Value Selling"
    UiComboBoxItem19.Value = "VALUE_SELLING"
    UiComboBoxItem20.FormatStyle.Alpha = 0
    UiComboBoxItem20.IsSeparator = False
    UiComboBoxItem20.Text = "Customer Satisfaction"
    UiComboBoxItem20.Value = "CUSTOMER_SATISFACTION"
    UiComboBoxItem2.FormatStyle.Alpha = 0
    UiComboBoxItem2.IsSeparator = False
    UiComboBoxItem2.Text = "Product Quality and Competitiveness"
    UiComboBoxItem2.Value = "PRODUCT_QUALITY"
    UiComboBoxItem3.FormatStyle.Alpha = 0
    UiComboBoxItem3.IsSeparator = False
    UiComboBoxItem3.Text = "Product Pricing"
    UiComboBoxItem3.Value = "PRODUCT_PRICING"
    UiComboBoxItem4.FormatStyle.Alpha = 0
    UiComboBoxItem4.IsSeparator = False
    UiComboBoxItem4.Text = "Competition"
    UiComboBoxItem4.Value = "COMPETITION"
    UiComboBoxItem5.FormatStyle.Alpha = 0
    UiComboBoxItem5.IsSeparator = False
    UiComboBoxItem5.Text = "Achieve Impact Calls Goal"
    UiComboBoxItem5.Value = "ACTIVE_IMPACT_CALLS_GOALS"
    UiComboBoxItem6.FormatStyle.Alpha = 0
    UiComboBoxItem6.IsSeparator = False
    UiComboBoxItem6.Text = "Weak Customer Relationships"
    UiComboBoxItem6.Value = "WEAK_CUSTOMER_REL"
    Me.cmbSelectObstacle.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UiComboBoxItem1, UiComboBoxItem14, UiComboBoxItem15, UiComboBoxItem16, UiComboBoxItem17, UiComboBoxItem18, UiComboBoxItem19, UiComboBoxItem20, UiComboBoxItem2, UiComboBoxItem3, UiComboBoxItem4, UiComboBoxItem5, UiComboBoxItem6})
    Me.cmbSelectObstacle.Location = New System.Drawing.Point(72, 4)
    Me.cmbSelectObstacle.Name = "cmbSelectObstacle"
    Me.cmbSelectObstacle.Size = New System.Drawing.Size(706, 20)
    Me.cmbSelectObstacle.TabIndex = 8
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.BackColor = System.Drawing.Color.Transparent
    Me.Label6.Location = New System.Drawing.Point(11, 62)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(72, 13)
    Me.Label6.TabIndex = 7
    Me.Label6.Text = "Solution Plan:"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.BackColor = System.Drawing.Color.Transparent
    Me.Label5.Location = New System.Drawing.Point(11, 33)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(41, 13)
    Me.Label5.TabIndex = 7
    Me.Label5.Text = "Rating:"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.BackColor = System.Drawing.Color.Transparent
    Me.Label1.Location = New System.Drawing.Point(11, 6)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(52, 13)
    Me.Label1.TabIndex = 7
    Me.Label1.Text = "Obstacle:"
    '
    'UiTabPage3
    '
    Me.UiTabPage3.Controls.Add(Me.ActionPlan5)
    Me.UiTabPage3.Controls.Add(Me.OurValue5)
    Me.UiTabPage3.Controls.Add(Me.ActionPlan4)
    Me.UiTabPage3.Controls.Add(Me.OurValue4)
    Me.UiTabPage3.Controls.Add(Me.ActionPlan3)
    Me.UiTabPage3.Controls.Add(Me.OurValue3)
    Me.UiTabPage3.Controls.Add(Me.ActionPlan2)
    Me.UiTabPage3.Controls.Add(Me.TheirValue5)
    Me.UiTabPage3.Controls.Add(Me.OurValue2)
    Me.UiTabPage3.Controls.Add(Me.TheirValue4)
    Me.UiTabPage3.Controls.Add(Me.ActionPlan1)
    Me.UiTabPage3.Controls.Add(Me.TheirValue3)
    Me.UiTabPage3.Controls.Add(Me.OurValue1)
    Me.UiTabPage3.Controls.Add(Me.Competitor5)
    Me.UiTabPage3.Controls.Add(Me.TheirValue2)
    Me.UiTabPage3.Controls.Add(Me.Competitor4)
    Me.UiTabPage3.Controls.Add(Me.Label10)
    Me.UiTabPage3.Controls.Add(Me.Competitor3)
    Me.UiTabPage3.Controls.Add(Me.TheirValue1)
    Me.UiTabPage3.Controls.Add(Me.Competitor2)
    Me.UiTabPage3.Controls.Add(Me.Label9)
    Me.UiTabPage3.Controls.Add(Me.Competitor1)
    Me.UiTabPage3.Controls.Add(Me.Label8)
    Me.UiTabPage3.Controls.Add(Me.Label15)
    Me.UiTabPage3.Controls.Add(Me.Label14)
    Me.UiTabPage3.Controls.Add(Me.Label13)
    Me.UiTabPage3.Controls.Add(Me.Label12)
    Me.UiTabPage3.Controls.Add(Me.Label7)
    Me.UiTabPage3.Location = New System.Drawing.Point(1, 39)
    Me.UiTabPage3.Name = "UiTabPage3"
    Me.UiTabPage3.Size = New System.Drawing.Size(782, 236)
    Me.UiTabPage3.TabStop = True
    Me.UiTabPage3.Text = "Competitive Analysis && Strategy"
    '
    'ActionPlan5
    '
    Me.ActionPlan5.AcceptsReturn = True
    Me.ActionPlan5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ActionPlan5.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.ActionPlan5.Location = New System.Drawing.Point(415, 140)
    Me.ActionPlan5.MaxLength = 500000
    Me.ActionPlan5.Name = "ActionPlan5"
    Me.ActionPlan5.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.ActionPlan5.Size = New System.Drawing.Size(347, 20)
    Me.ActionPlan5.TabIndex = 11
    '
    'OurValue5
    '
    Me.OurValue5.AcceptsReturn = True
    Me.OurValue5.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.OurValue5.Location = New System.Drawing.Point(298, 140)
    Me.OurValue5.MaxLength = 500000
    Me.OurValue5.Name = "OurValue5"
    Me.OurValue5.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.OurValue5.Size = New System.Drawing.Size(111, 20)
    Me.OurValue5.TabIndex = 11
    '
    'ActionPlan4
    '
    Me.ActionPlan4.AcceptsReturn = True
    Me.ActionPlan4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ActionPlan4.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.ActionPlan4.Location = New System.Drawing.Point(415, 113)
    Me.ActionPlan4.MaxLength = 500000
    Me.ActionPlan4.Name = "ActionPlan4"
    Me.ActionPlan4.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.ActionPlan4.Size = New System.Drawing.Size(347, 20)
    Me.ActionPlan4.TabIndex = 11
    '
    'OurValue4
    '
    Me.OurValue4.AcceptsReturn = True
    Me.OurValue4.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.OurValue4.Location = New System.Drawing.Point(298, 113)
    Me.OurValue4.MaxLength = 500000
    Me.OurValue4.Name = "OurValue4"
    Me.OurValue4.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.OurValue4.Size = New System.Drawing.Size(111, 20)
    Me.OurValue4.TabIndex = 11
    '
    'ActionPlan3
    '
    Me.ActionPlan3.AcceptsReturn = True
    Me.ActionPlan3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ActionPlan3.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.ActionPlan3.Location = New System.Drawing.Point(415, 87)
    Me.ActionPlan3.MaxLength = 500000
    Me.ActionPlan3.Name = "ActionPlan3"
    Me.ActionPlan3.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.ActionPlan3.Size = New System.Drawing.Size(347, 20)
    Me.ActionPlan3.TabIndex = 11
    '
    'OurValue3
    '
    Me.OurValue3.AcceptsReturn = True
    Me.OurValue3.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.OurValue3.Location = New System.Drawing.Point(298, 87)
    Me.OurValue3.MaxLength = 500000
    Me.OurValue3.Name = "OurValue3"
    Me.OurValue3.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.OurValue3.Size = New System.Drawing.Size(111, 20)
    Me.OurValue3.TabIndex = 11
    '
    'ActionPlan2
    '
    Me.ActionPlan2.AcceptsReturn = True
    Me.ActionPlan2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ActionPlan2.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.ActionPlan2.Location = New System.Drawing.Point(415, 61)
    Me.ActionPlan2.MaxLength = 500000
    Me.ActionPlan2.Name = "ActionPlan2"
    Me.ActionPlan2.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.ActionPlan2.Size = New System.Drawing.Size(347, 20)
    Me.ActionPlan2.TabIndex = 11
    '
    'TheirValue5
    '
    Me.TheirValue5.AcceptsReturn = True
    Me.TheirValue5.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.TheirValue5.Location = New System.Drawing.Point(181, 140)
    Me.TheirValue5.MaxLength = 500000
    Me.TheirValue5.Name = "TheirValue5"
    Me.TheirValue5.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.TheirValue5.Size = New System.Drawing.Size(111, 20)
    Me.TheirValue5.TabIndex = 11
    '
    'OurValue2
    '
    Me.OurValue2.AcceptsReturn = True
    Me.OurValue2.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.OurValue2.Location = New System.Drawing.Point(298, 61)
    Me.OurValue2.MaxLength = 500000
    Me.OurValue2.Name = "OurValue2"
    Me.OurValue2.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.OurValue2.Size = New System.Drawing.Size(111, 20)
    Me.OurValue2.TabIndex = 11
    '
    'TheirValue4
    '
    Me.TheirValue4.AcceptsReturn = True
    Me.TheirValue4.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.TheirValue4.Location = New System.Drawing.Point(181, 113)
    Me.TheirValue4.MaxLength = 500000
    Me.TheirValue4.Name = "TheirValue4"
    Me.TheirValue4.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.TheirValue4.Size = New System.Drawing.Size(111, 20)
    Me.TheirValue4.TabIndex = 11
    '
    'ActionPlan1
    '
    Me.ActionPlan1.AcceptsReturn = True
    Me.ActionPlan1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ActionPlan1.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.ActionPlan1.Location = New System.Drawing.Point(415, 35)
    Me.ActionPlan1.MaxLength = 500000
    Me.ActionPlan1.Name = "ActionPlan1"
    Me.ActionPlan1.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.ActionPlan1.Size = New System.Drawing.Size(347, 20)
    Me.ActionPlan1.TabIndex = 11
    '
    'TheirValue3
    '
    Me.TheirValue3.AcceptsReturn = True
    Me.TheirValue3.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.TheirValue3.Location = New System.Drawing.Point(181, 87)
    Me.TheirValue3.MaxLength = 500000
    Me.TheirValue3.Name = "TheirValue3"
    Me.TheirValue3.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.TheirValue3.Size = New System.Drawing.Size(111, 20)
    Me.TheirValue3.TabIndex = 11
    '
    'OurValue1
    '
    Me.OurValue1.AcceptsReturn = True
    Me.OurValue1.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.OurValue1.Location = New System.Drawing.Point(298, 35)
    Me.OurValue1.MaxLength = 500000
    Me.OurValue1.Name = "OurValue1"
    Me.OurValue1.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.OurValue1.Size = New System.Drawing.Size(111, 20)
    Me.OurValue1.TabIndex = 11
    '
    'Competitor5
    '
    Me.Competitor5.AcceptsReturn = True
    Me.Competitor5.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.Competitor5.Location = New System.Drawing.Point(88, 140)
    Me.Competitor5.MaxLength = 500000
    Me.Competitor5.Name = "Competitor5"
    Me.Competitor5.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.Competitor5.Size = New System.Drawing.Size(88, 20)
    Me.Competitor5.TabIndex = 11
    '
    'TheirValue2
    '
    Me.TheirValue2.AcceptsReturn = True
    Me.TheirValue2.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.TheirValue2.Location = New System.Drawing.Point(181, 61)
    Me.TheirValue2.MaxLength = 500000
    Me.TheirValue2.Name = "TheirValue2"
    Me.TheirValue2.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.TheirValue2.Size = New System.Drawing.Size(111, 20)
    Me.TheirValue2.TabIndex = 11
    '
    'Competitor4
    '
    Me.Competitor4.AcceptsReturn = True
    Me.Competitor4.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.Competitor4.Location = New System.Drawing.Point(88, 113)
    Me.Competitor4.MaxLength = 500000
    Me.Competitor4.Name = "Competitor4"
    Me.Competitor4.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.Competitor4.Size = New System.Drawing.Size(88, 20)
    Me.Competitor4.TabIndex = 11
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.BackColor = System.Drawing.Color.Transparent
    Me.Label10.Location = New System.Drawing.Point(415, 21)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(61, 13)
    Me.Label10.TabIndex = 10
    Me.Label10.Text = "Action Plan"
    '
    'Competitor3
    '
    Me.Competitor3.AcceptsReturn = True
    Me.Competitor3.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.Competitor3.Location = New System.Drawing.Point(88, 87)
    Me.Competitor3.MaxLength = 500000
    Me.Competitor3.Name = "Competitor3"
    Me.Competitor3.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.Competitor3.Size = New System.Drawing.Size(88, 20)
    Me.Competitor3.TabIndex = 11
    '
    'TheirValue1
    '
    Me.TheirValue1.AcceptsReturn = True
    Me.TheirValue1.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.TheirValue1.Location = New System.Drawing.Point(181, 35)
    Me.TheirValue1.MaxLength = 500000
    Me.TheirValue1.Name = "TheirValue1"
    Me.TheirValue1.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.TheirValue1.Size = New System.Drawing.Size(111, 20)
    Me.TheirValue1.TabIndex = 11
    '
    'Competitor2
    '
    Me.Competitor2.AcceptsReturn = True
    Me.Competitor2.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.Competitor2.Location = New System.Drawing.Point(88, 61)
    Me.Competitor2.MaxLength = 500000
    Me.Competitor2.Name = "Competitor2"
    Me.Competitor2.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.Competitor2.Size = New System.Drawing.Size(88, 20)
    Me.Competitor2.TabIndex = 11
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.BackColor = System.Drawing.Color.Transparent
    Me.Label9.Location = New System.Drawing.Point(298, 21)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(80, 13)
    Me.Label9.TabIndex = 10
    Me.Label9.Text = "Our ""offsetting"""
    '
    'Competitor1
    '
    Me.Competitor1.AcceptsReturn = True
    Me.Competitor1.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.Competitor1.Location = New System.Drawing.Point(88, 35)
    Me.Competitor1.MaxLength = 500000
    Me.Competitor1.Name = "Competitor1"
    Me.Competitor1.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.Competitor1.Size = New System.Drawing.Size(88, 20)
    Me.Competitor1.TabIndex = 11
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.BackColor = System.Drawing.Color.Transparent
    Me.Label8.Location = New System.Drawing.Point(178, 21)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(114, 13)
    Me.Label8.TabIndex = 10
    Me.Label8.Text = "Their value proposition"
    '
    'Label15
    '
    Me.Label15.AutoSize = True
    Me.Label15.BackColor = System.Drawing.Color.Transparent
    Me.Label15.Location = New System.Drawing.Point(13, 144)
    Me.Label15.Name = "Label15"
    Me.Label15.Size = New System.Drawing.Size(69, 13)
    Me.Label15.TabIndex = 10
    Me.Label15.Text = "Competitor 5:"
    '
    'Label14
    '
    Me.Label14.AutoSize = True
    Me.Label14.BackColor = System.Drawing.Color.Transparent
    Me.Label14.Location = New System.Drawing.Point(13, 117)
    Me.Label14.Name = "Label14"
    Me.Label14.Size = New System.Drawing.Size(69, 13)
    Me.Label14.TabIndex = 10
    Me.Label14.Text = "Competitor 4:"
    '
    'Label13
    '
    Me.Label13.AutoSize = True
    Me.Label13.BackColor = System.Drawing.Color.Transparent
    Me.Label13.Location = New System.Drawing.Point(13, 91)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(69, 13)
    Me.Label13.TabIndex = 10
    Me.Label13.Text = "Competitor 3:"
    '
    'Label12
    '
    Me.Label12.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
    Me.Label12.AutoSize = True
    Me.Label12.BackColor = System.Drawing.Color.Transparent
    Me.Label12.Location = New System.Drawing.Point(13, 65)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(69, 13)
    Me.Label12.TabIndex = 10
    Me.Label12.Text = "Competitor 2:"
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.BackColor = System.Drawing.Color.Transparent
    Me.Label7.Location = New System.Drawing.Point(13, 39)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(69, 13)
    Me.Label7.TabIndex = 10
    Me.Label7.Text = "Competitor 1:"
    '
    'UiTabPage4
    '
    Me.UiTabPage4.Controls.Add(Me.txtTerritoryTopic)
    Me.UiTabPage4.Controls.Add(Me.cmbTerritoryTopic)
    Me.UiTabPage4.Controls.Add(Me.Label16)
    Me.UiTabPage4.Controls.Add(Me.Label17)
    Me.UiTabPage4.Location = New System.Drawing.Point(1, 39)
    Me.UiTabPage4.Name = "UiTabPage4"
    Me.UiTabPage4.Size = New System.Drawing.Size(782, 236)
    Me.UiTabPage4.TabStop = True
    Me.UiTabPage4.Text = "Improving My Territory Today"
    '
    'txtTerritoryTopic
    '
    Me.txtTerritoryTopic.AcceptsReturn = True
    Me.txtTerritoryTopic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.txtTerritoryTopic.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.txtTerritoryTopic.Location = New System.Drawing.Point(10, 43)
    Me.txtTerritoryTopic.MaxLength = 500000
    Me.txtTerritoryTopic.Multiline = True
    Me.txtTerritoryTopic.Name = "txtTerritoryTopic"
    Me.txtTerritoryTopic.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.txtTerritoryTopic.Size = New System.Drawing.Size(765, 190)
    Me.txtTerritoryTopic.TabIndex = 13
    '
    'cmbTerritoryTopic
    '
    Me.cmbTerritoryTopic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmbTerritoryTopic.BorderStyle = Janus.Windows.UI.BorderStyle.Flat
    UiComboBoxItem7.FormatStyle.Alpha = 0
    UiComboBoxItem7.IsSeparator = False
    UiComboBoxItem7.Text = "WEEKLY IMPACT CALL NUMBER TARGET & PLAN TO ACHIEVE:"
    UiComboBoxItem7.Value = "WEEKLY"
    UiComboBoxItem8.FormatStyle.Alpha = 0
    UiComboBoxItem8.IsSeparator = False
    UiComboBoxItem8.Text = "CUSTOMER PORTFOLIO:"
    UiComboBoxItem8.Value = "CUSTOMER_PORTFOLIO"
    UiComboBoxItem9.FormatStyle.Alpha = 0
    UiComboBoxItem9.IsSeparator = False
    UiComboBoxItem9.Text = "MARGIN IMPROVEMENT:"
    UiComboBoxItem9.Value = "MARGIN_IMPROVEMENT"
    UiComboBoxItem10.FormatStyle.Alpha = 0
    UiComboBoxItem10.IsSeparator = False
    UiComboBoxItem10.Text = "SALES PRODUCTIVITY:"
    UiComboBoxItem10.Value = "SALES_PRODUCTIVITY"
    UiComboBoxItem11.FormatStyle.Alpha = 0
    UiComboBoxItem11.IsSeparator = False
    UiComboBoxItem11.Text = "DSO IMPROVEMENT:"
    UiComboBoxItem11.Value = "DSO_IMPROVEMENT"
    UiComboBoxItem12.FormatStyle.Alpha = 0
    UiComboBoxItem12.IsSeparator = False
    UiComboBoxItem12.Text = "REDUCING RISKS & SURPRISES:"
    UiComboBoxItem12.Value = "REDUCING_RISKS"
    UiComboBoxItem13.FormatStyle.Alpha = 0
    UiComboBoxItem13.IsSeparator = False
    UiComboBoxItem13.Text = "MAJOR CUSTOMER CONTRACTS:"
    UiComboBoxItem13.Value = "MAJOR_CONTRACTS"
    UiComboBoxItem28.FormatStyle.Alpha = 0
    UiComboBoxItem28.IsSeparator = False
    UiComboBoxItem28.Text = "CUSTOMER COMMUNICATION PLANS:"
    UiComboBoxItem28.Value = "CUST_COMM_PLANS"
    UiComboBoxItem29.FormatStyle.Alpha = 0
    UiComboBoxItem29.IsSeparator = False
    UiComboBoxItem29.Text = "INTERNAL COMMUNICATIONS & BUILDING RELATIONSHIPS:"
    UiComboBoxItem29.Value = "INTERNAL_COMM"
    UiComboBoxItem30.FormatStyle.Alpha = 0
    UiComboBoxItem30.IsSeparator = False
    UiComboBoxItem30.Text = "INDUSTRY DEVELOPMENT:"
    UiComboBoxItem30.Value = "INDUSTRY_DEV"
    Me.cmbTerritoryTopic.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UiComboBoxItem7, UiComboBoxItem8, UiComboBoxItem9, UiComboBoxItem10, UiComboBoxItem11, UiComboBoxItem12, UiComboBoxItem13, UiComboBoxItem28, UiComboBoxItem29, UiComboBoxItem30})
    Me.cmbTerritoryTopic.Location = New System.Drawing.Point(68, 4)
    Me.cmbTerritoryTopic.Name = "cmbTerritoryTopic"
    Me.cmbTerritoryTopic.Size = New System.Drawing.Size(706, 20)
    Me.cmbTerritoryTopic.TabIndex = 12
    '
    'Label16
    '
    Me.Label16.AutoSize = True
    Me.Label16.BackColor = System.Drawing.Color.Transparent
    Me.Label16.Location = New System.Drawing.Point(10, 27)
    Me.Label16.Name = "Label16"
    Me.Label16.Size = New System.Drawing.Size(72, 13)
    Me.Label16.TabIndex = 10
    Me.Label16.Text = "Solution Plan:"
    '
    'Label17
    '
    Me.Label17.AutoSize = True
    Me.Label17.BackColor = System.Drawing.Color.Transparent
    Me.Label17.Location = New System.Drawing.Point(7, 6)
    Me.Label17.Name = "Label17"
    Me.Label17.Size = New System.Drawing.Size(37, 13)
    Me.Label17.TabIndex = 11
    Me.Label17.Text = "Topic:"
    '
    'UiTabPage5
    '
    Me.UiTabPage5.Controls.Add(Me.txtLongRangePlans)
    Me.UiTabPage5.Location = New System.Drawing.Point(1, 39)
    Me.UiTabPage5.Name = "UiTabPage5"
    Me.UiTabPage5.Size = New System.Drawing.Size(782, 236)
    Me.UiTabPage5.TabStop = True
    Me.UiTabPage5.Text = "Long Range Territory Improvement Plans"
    '
    'txtLongRangePlans
    '
    Me.txtLongRangePlans.AcceptsReturn = True
    Me.txtLongRangePlans.Dock = System.Windows.Forms.DockStyle.Fill
    Me.txtLongRangePlans.Location = New System.Drawing.Point(0, 0)
    Me.txtLongRangePlans.MaxLength = 500000
    Me.txtLongRangePlans.Multiline = True
    Me.txtLongRangePlans.Name = "txtLongRangePlans"
    Me.txtLongRangePlans.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.txtLongRangePlans.Size = New System.Drawing.Size(782, 236)
    Me.txtLongRangePlans.TabIndex = 4
    '
    'UiTabPage6
    '
    Me.UiTabPage6.Controls.Add(Me.txtPersonalTopic)
    Me.UiTabPage6.Controls.Add(Me.cmbPersonalTopic)
    Me.UiTabPage6.Controls.Add(Me.Label18)
    Me.UiTabPage6.Controls.Add(Me.Label19)
    Me.UiTabPage6.Location = New System.Drawing.Point(1, 39)
    Me.UiTabPage6.Name = "UiTabPage6"
    Me.UiTabPage6.Size = New System.Drawing.Size(782, 236)
    Me.UiTabPage6.TabStop = True
    Me.UiTabPage6.Text = "Personal Key Success Factors"
    '
    'txtPersonalTopic
    '
    Me.txtPersonalTopic.AcceptsReturn = True
    Me.txtPersonalTopic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.txtPersonalTopic.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
    Me.txtPersonalTopic.Location = New System.Drawing.Point(10, 43)
    Me.txtPersonalTopic.MaxLength = 500000
    Me.txtPersonalTopic.Multiline = True
    Me.txtPersonalTopic.Name = "txtPersonalTopic"
    Me.txtPersonalTopic.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.txtPersonalTopic.Size = New System.Drawing.Size(765, 190)
    Me.txtPersonalTopic.TabIndex = 17
    '
    'cmbPersonalTopic
    '
    Me.cmbPersonalTopic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmbPersonalTopic.BorderStyle = Janus.Windows.UI.BorderStyle.Flat
    UiComboBoxItem31.FormatStyle.Alpha = 0
    UiComboBoxItem31.IsSeparator = False
    UiComboBoxItem31.Text = "TERRITORY WEALTH ACCURATELY IDENTIFIED AND COMPLETE, UPDATED 2X yr. "
    UiComboBoxItem31.Value = "TERR_WEALTH"
    UiComboBoxItem32.FormatStyle.Alpha = 0
    UiComboBoxItem32.IsSeparator = False
    UiComboBoxItem32.Text = "MAINTAIN AN ACCURATE PIPELINE (UPDATED MONTHLY) FOR ALL SOURCES OF GROWTH AND MA" & _
        "JOR  PROJECTS - "
    UiComboBoxItem32.Value = "MAINTAIN_PIPELINE"
    UiComboBoxItem33.FormatStyle.Alpha = 0
    UiComboBoxItem33.IsSeparator = False
    UiComboBoxItem33.Text = "MAINTAIN A MAJOR OPPORTUNITY PLAN (STRATMAP 360) FOR KEY PROJECTS OR Hi- GROWTH " & _
        "ACCOUNTS INCLUDING DETAILED DECISION PROCESS INFORMATION - (as "
    UiComboBoxItem33.Value = "MAINTAIN_OPP_PLAN"
    UiComboBoxItem34.FormatStyle.Alpha = 0
    UiComboBoxItem34.IsSeparator = False
    UiComboBoxItem34.Text = "COMPLETE EXPECTED NUMBER OF FACE-TO-FACE IMPACT CALLS - (as directed by manageme" & _
        "nt)"
    UiComboBoxItem34.Value = "COMPLETE_CALLS"
    UiComboBoxItem35.FormatStyle.Alpha = 0
    UiComboBoxItem35.IsSeparator = False
    UiComboBoxItem35.Text = "BUILD INDUSTRY REPUTATION AND VISIBILITY - "
    UiComboBoxItem35.Value = "BUILD_REPUTATION"
    UiComboBoxItem36.FormatStyle.Alpha = 0
    UiComboBoxItem36.IsSeparator = False
    UiComboBoxItem36.Text = "COMPLETE AND EXECUTE A ""PERSONAL IMPROVEMENT PLAN"" - "
    UiComboBoxItem36.Value = "PERSONAL_IMPROVEMENT_PLAN"
    UiComboBoxItem37.FormatStyle.Alpha = 0
    UiComboBoxItem37.IsSeparator = False
    UiComboBoxItem37.Text = "CONSISTENTLY SURPASS EXPECTED RESULTS:  "
    UiComboBoxItem37.Value = "SURPASS_EXPECTED"
    Me.cmbPersonalTopic.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UiComboBoxItem31, UiComboBoxItem32, UiComboBoxItem33, UiComboBoxItem34, UiComboBoxItem35, UiComboBoxItem36, UiComboBoxItem37})
    Me.cmbPersonalTopic.Location = New System.Drawing.Point(68, 4)
    Me.cmbPersonalTopic.Name = "cmbPersonalTopic"
    Me.cmbPersonalTopic.Size = New System.Drawing.Size(706, 20)
    Me.cmbPersonalTopic.TabIndex = 16
    '
    'Label18
    '
    Me.Label18.AutoSize = True
    Me.Label18.BackColor = System.Drawing.Color.Transparent
    Me.Label18.Location = New System.Drawing.Point(10, 27)
    Me.Label18.Name = "Label18"
    Me.Label18.Size = New System.Drawing.Size(72, 13)
    Me.Label18.TabIndex = 14
    Me.Label18.Text = "Solution Plan:"
    '
    'Label19
    '
    Me.Label19.AutoSize = True
    Me.Label19.BackColor = System.Drawing.Color.Transparent
    Me.Label19.Location = New System.Drawing.Point(7, 6)
    Me.Label19.Name = "Label19"
    Me.Label19.Size = New System.Drawing.Size(37, 13)
    Me.Label19.TabIndex = 15
    Me.Label19.Text = "Topic:"
    '
    'cmbRegion
    '
    Me.cmbRegion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmbRegion.BorderStyle = Janus.Windows.UI.BorderStyle.Flat
    UiComboBoxItem21.FormatStyle.Alpha = 0
    UiComboBoxItem21.IsSeparator = False
    UiComboBoxItem21.Text = "Territory Potential"
    UiComboBoxItem22.FormatStyle.Alpha = 0
    UiComboBoxItem22.IsSeparator = False
    UiComboBoxItem22.Text = "Product Knowledge"
    UiComboBoxItem23.FormatStyle.Alpha = 0
    UiComboBoxItem23.IsSeparator = False
    UiComboBoxItem23.Text = "Customer Knowledge"
    UiComboBoxItem24.FormatStyle.Alpha = 0
    UiComboBoxItem24.IsSeparator = False
    UiComboBoxItem24.Text = "Marketing && Techical Support"
    UiComboBoxItem25.FormatStyle.Alpha = 0
    UiComboBoxItem25.IsSeparator = False
    UiComboBoxItem25.Text = "Territory Knowledge"
    UiComboBoxItem26.FormatStyle.Alpha = 0
    UiComboBoxItem26.IsSeparator = False
    UiComboBoxItem26.Text = "Key Contact Access"
    UiComboBoxItem27.FormatStyle.Alpha = 0
    UiComboBoxItem27.IsSeparator = False
    UiComboBoxItem27.Text = "Value Selling"
    UiComboBoxItem38.FormatStyle.Alpha = 0
    UiComboBoxItem38.IsSeparator = False
    UiComboBoxItem38.Text = "Customer Satisfaction"
    UiComboBoxItem39.FormatStyle.Alpha = 0
    UiComboBoxItem39.IsSeparator = False
    UiComboBoxItem39.Text = "Product Quality and Competitiveness"
    UiComboBoxItem40.FormatStyle.Alpha = 0
    UiComboBoxItem40.IsSeparator = False
    UiComboBoxItem40.Text = "Product Pricing"
    UiComboBoxItem41.FormatStyle.Alpha = 0
    UiComboBoxItem41.IsSeparator = False
    UiComboBoxItem41.Text = "Competition"
    UiComboBoxItem42.FormatStyle.Alpha = 0
    UiComboBoxItem42.IsSeparator = False
    UiComboBoxItem42.Text = "Achieve Impact Calls Goal"
    UiComboBoxItem43.FormatStyle.Alpha = 0
    UiComboBoxItem43.IsSeparator = False
    UiComboBoxItem43.Text = "Weak Customer Relationships"
    Me.cmbRegion.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UiComboBoxItem21, UiComboBoxItem22, UiComboBoxItem23, UiComboBoxItem24, UiComboBoxItem25, UiComboBoxItem26, UiComboBoxItem27, UiComboBoxItem38, UiComboBoxItem39, UiComboBoxItem40, UiComboBoxItem41, UiComboBoxItem42, UiComboBoxItem43})
    Me.cmbRegion.Location = New System.Drawing.Point(75, 4)
    Me.cmbRegion.Name = "cmbRegion"
    Me.cmbRegion.Size = New System.Drawing.Size(522, 20)
    Me.cmbRegion.TabIndex = 33
    '
    'btnBrowse
    '
    Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnBrowse.Enabled = False
    Me.btnBrowse.Location = New System.Drawing.Point(714, 3)
    Me.btnBrowse.Name = "btnBrowse"
    Me.btnBrowse.Size = New System.Drawing.Size(69, 20)
    Me.btnBrowse.TabIndex = 34
    Me.btnBrowse.Text = "merge"
    Me.btnBrowse.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
    '
    'btnSave
    '
    Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnSave.Enabled = False
    Me.btnSave.Location = New System.Drawing.Point(603, 3)
    Me.btnSave.Name = "btnSave"
    Me.btnSave.Size = New System.Drawing.Size(69, 20)
    Me.btnSave.TabIndex = 34
    Me.btnSave.Text = "Save"
    Me.btnSave.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
    '
    'NamedObjectDataControl_Grace
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.btnSave)
    Me.Controls.Add(Me.btnBrowse)
    Me.Controls.Add(Me.cmbRegion)
    Me.Controls.Add(Me.UiTab1)
    Me.Controls.Add(Me.chkEnabled)
    Me.Controls.Add(Me.cmbNamedObjectRep)
    Me.Controls.Add(Me.calendarEnteredDate)
    Me.Controls.Add(Me.Label11)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.txtNote)
    Me.Controls.Add(Me.Label4)
    Me.MinimumSize = New System.Drawing.Size(525, 310)
    Me.Name = "NamedObjectDataControl_Grace"
    Me.Size = New System.Drawing.Size(787, 310)
    CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.UiTab1.ResumeLayout(False)
    Me.UiTabPage1.ResumeLayout(False)
    Me.UiTabPage1.PerformLayout()
    Me.UiTabPage2.ResumeLayout(False)
    Me.UiTabPage2.PerformLayout()
    Me.UiTabPage3.ResumeLayout(False)
    Me.UiTabPage3.PerformLayout()
    Me.UiTabPage4.ResumeLayout(False)
    Me.UiTabPage4.PerformLayout()
    Me.UiTabPage5.ResumeLayout(False)
    Me.UiTabPage5.PerformLayout()
    Me.UiTabPage6.ResumeLayout(False)
    Me.UiTabPage6.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents txtNote As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents calendarEnteredDate As Janus.Windows.CalendarCombo.CalendarCombo
  Friend WithEvents cmbNamedObjectRep As UsersComboBox
  Friend WithEvents Label11 As System.Windows.Forms.Label
  Friend WithEvents chkEnabled As Janus.Windows.EditControls.UICheckBox
  Friend WithEvents UiTab1 As Janus.Windows.UI.Tab.UITab
  Friend WithEvents UiTabPage1 As Janus.Windows.UI.Tab.UITabPage
  Friend WithEvents UiTabPage2 As Janus.Windows.UI.Tab.UITabPage
  Friend WithEvents UiTabPage3 As Janus.Windows.UI.Tab.UITabPage
  Friend WithEvents UiTabPage4 As Janus.Windows.UI.Tab.UITabPage
  Friend WithEvents UiTabPage5 As Janus.Windows.UI.Tab.UITabPage
  Friend WithEvents txtPlanForGAP As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents txtLongRangePlans As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents cmbSelectObstacle As Janus.Windows.EditControls.UIComboBox
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txtSolutionPlan As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents txtRating As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents cmbRegion As Janus.Windows.EditControls.UIComboBox
  Friend WithEvents ActionPlan5 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents OurValue5 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents ActionPlan4 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents OurValue4 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents ActionPlan3 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents OurValue3 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents ActionPlan2 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents TheirValue5 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents OurValue2 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents TheirValue4 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents ActionPlan1 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents TheirValue3 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents OurValue1 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents Competitor5 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents TheirValue2 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents Competitor4 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents Competitor3 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents TheirValue1 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents Competitor2 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents Competitor1 As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label15 As System.Windows.Forms.Label
  Friend WithEvents Label14 As System.Windows.Forms.Label
  Friend WithEvents Label13 As System.Windows.Forms.Label
  Friend WithEvents Label12 As System.Windows.Forms.Label
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents txtTerritoryTopic As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents cmbTerritoryTopic As Janus.Windows.EditControls.UIComboBox
  Friend WithEvents Label16 As System.Windows.Forms.Label
  Friend WithEvents Label17 As System.Windows.Forms.Label
  Friend WithEvents UiTabPage6 As Janus.Windows.UI.Tab.UITabPage
  Friend WithEvents txtPersonalTopic As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents cmbPersonalTopic As Janus.Windows.EditControls.UIComboBox
  Friend WithEvents Label18 As System.Windows.Forms.Label
  Friend WithEvents Label19 As System.Windows.Forms.Label
  Friend WithEvents btnBrowse As Janus.Windows.EditControls.UIButton
  Friend WithEvents btnSave As Janus.Windows.EditControls.UIButton
End Class
