<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpportunityDataControl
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
Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox()
Me.lblContactType2 = New System.Windows.Forms.Label()
Me.txtNextStep = New Janus.Windows.GridEX.EditControls.EditBox()
Me.Label5 = New System.Windows.Forms.Label()
Me.Label1 = New System.Windows.Forms.Label()
Me.tblCost = New System.Windows.Forms.TableLayoutPanel()
Me.txtCost = New Janus.Windows.GridEX.EditControls.NumericEditBox()
Me.txtAmount = New Janus.Windows.GridEX.EditControls.NumericEditBox()
Me.lblCost = New System.Windows.Forms.Label()
Me.cmbOwner = New WellaBex.Application.AssignedToComboBox()
Me.txtOpportunity = New Janus.Windows.GridEX.EditControls.EditBox()
Me.cmbLeadSource = New WellaBex.Application.LeadSourcesComboBox()
Me.cmbSalesStage = New WellaBex.Application.SalesStagesComboBox()
Me.cmbAccount = New WellaBex.Application.AccountsComboBox()
Me.cmbProduct = New WellaBex.Application.ProductsComboBox()
Me.Label2 = New System.Windows.Forms.Label()
Me.cmbContact = New WellaBex.Application.ContactsComboBox()
Me.Label3 = New System.Windows.Forms.Label()
Me.lblOwner = New System.Windows.Forms.Label()
Me.Label13 = New System.Windows.Forms.Label()
Me.Label10 = New System.Windows.Forms.Label()
Me.Label4 = New System.Windows.Forms.Label()
Me.Label8 = New System.Windows.Forms.Label()
Me.Label6 = New System.Windows.Forms.Label()
Me.FlowLayoutPanelDates = New System.Windows.Forms.FlowLayoutPanel()
Me.calendarCloseDate = New Janus.Windows.CalendarCombo.CalendarCombo()
Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
Me.lblContactType1 = New System.Windows.Forms.Label()
Me.calendarEnteredDate = New Janus.Windows.CalendarCombo.CalendarCombo()
Me.FlowLayoutPanelProbability = New System.Windows.Forms.FlowLayoutPanel()
Me.Label14 = New System.Windows.Forms.Label()
Me.txtProbability = New Janus.Windows.GridEX.EditControls.EditBox()
Me.Label7 = New System.Windows.Forms.Label()
Me.LeadBox = New WellaBex.Application.LeadBox()
Me.Label9 = New System.Windows.Forms.Label()
Me.cmbCampaign = New WellaBex.Application.CampaignComboBox()
Me.TableLayoutPanel3.SuspendLayout()
Me.tblCost.SuspendLayout()
Me.FlowLayoutPanelDates.SuspendLayout()
Me.FlowLayoutPanel2.SuspendLayout()
Me.FlowLayoutPanelProbability.SuspendLayout()
Me.SuspendLayout()
'
'TableLayoutPanel3
'
Me.TableLayoutPanel3.ColumnCount = 4
Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
Me.TableLayoutPanel3.Controls.Add(Me.txtDescription, 1, 7)
Me.TableLayoutPanel3.Controls.Add(Me.lblContactType2, 0, 5)
Me.TableLayoutPanel3.Controls.Add(Me.txtNextStep, 1, 6)
Me.TableLayoutPanel3.Controls.Add(Me.Label5, 0, 7)
Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 6)
Me.TableLayoutPanel3.Controls.Add(Me.tblCost, 3, 3)
Me.TableLayoutPanel3.Controls.Add(Me.cmbOwner, 1, 4)
Me.TableLayoutPanel3.Controls.Add(Me.txtOpportunity, 3, 0)
Me.TableLayoutPanel3.Controls.Add(Me.cmbLeadSource, 3, 1)
Me.TableLayoutPanel3.Controls.Add(Me.cmbSalesStage, 1, 3)
Me.TableLayoutPanel3.Controls.Add(Me.cmbAccount, 1, 0)
Me.TableLayoutPanel3.Controls.Add(Me.cmbProduct, 1, 2)
Me.TableLayoutPanel3.Controls.Add(Me.Label2, 0, 0)
Me.TableLayoutPanel3.Controls.Add(Me.cmbContact, 1, 1)
Me.TableLayoutPanel3.Controls.Add(Me.Label3, 0, 1)
Me.TableLayoutPanel3.Controls.Add(Me.lblOwner, 0, 4)
Me.TableLayoutPanel3.Controls.Add(Me.Label13, 2, 3)
Me.TableLayoutPanel3.Controls.Add(Me.Label10, 2, 1)
Me.TableLayoutPanel3.Controls.Add(Me.Label4, 2, 0)
Me.TableLayoutPanel3.Controls.Add(Me.Label8, 0, 2)
Me.TableLayoutPanel3.Controls.Add(Me.Label6, 0, 3)
Me.TableLayoutPanel3.Controls.Add(Me.FlowLayoutPanelDates, 1, 5)
Me.TableLayoutPanel3.Controls.Add(Me.Label7, 2, 2)
Me.TableLayoutPanel3.Controls.Add(Me.LeadBox, 3, 2)
Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
Me.TableLayoutPanel3.RowCount = 8
Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
Me.TableLayoutPanel3.Size = New System.Drawing.Size(562, 413)
Me.TableLayoutPanel3.TabIndex = 0
'
'txtDescription
'
Me.txtDescription.AcceptsReturn = True
Me.txtDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.TableLayoutPanel3.SetColumnSpan(Me.txtDescription, 3)
Me.txtDescription.Location = New System.Drawing.Point(93, 290)
Me.txtDescription.MaxLength = 2048
Me.txtDescription.Multiline = True
Me.txtDescription.Name = "txtDescription"
Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Both
Me.txtDescription.Size = New System.Drawing.Size(466, 120)
Me.txtDescription.TabIndex = 40
Me.txtDescription.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
'
'lblContactType2
'
Me.lblContactType2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.lblContactType2.AutoEllipsis = True
Me.lblContactType2.AutoSize = True
Me.lblContactType2.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.lblContactType2.Location = New System.Drawing.Point(28, 135)
Me.lblContactType2.Name = "lblContactType2"
Me.lblContactType2.Size = New System.Drawing.Size(59, 27)
Me.lblContactType2.TabIndex = 18
Me.lblContactType2.Text = "Close Date"
Me.lblContactType2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'txtNextStep
'
Me.txtNextStep.AcceptsReturn = True
Me.txtNextStep.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.TableLayoutPanel3.SetColumnSpan(Me.txtNextStep, 3)
Me.txtNextStep.Location = New System.Drawing.Point(93, 165)
Me.txtNextStep.MaxLength = 2048
Me.txtNextStep.Multiline = True
Me.txtNextStep.Name = "txtNextStep"
Me.txtNextStep.ScrollBars = System.Windows.Forms.ScrollBars.Both
Me.txtNextStep.Size = New System.Drawing.Size(466, 119)
Me.txtNextStep.TabIndex = 30
Me.txtNextStep.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
'
'Label5
'
Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.Label5.AutoSize = True
Me.Label5.BackColor = System.Drawing.Color.Transparent
Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Label5.Location = New System.Drawing.Point(27, 292)
Me.Label5.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
Me.Label5.Name = "Label5"
Me.Label5.Size = New System.Drawing.Size(60, 13)
Me.Label5.TabIndex = 24
Me.Label5.Text = "Description"
'
'Label1
'
Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.Label1.AutoSize = True
Me.Label1.BackColor = System.Drawing.Color.Transparent
Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Label1.Location = New System.Drawing.Point(33, 167)
Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
Me.Label1.Name = "Label1"
Me.Label1.Size = New System.Drawing.Size(54, 13)
Me.Label1.TabIndex = 22
Me.Label1.Text = "Next Step"
'
'tblCost
'
Me.tblCost.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.tblCost.ColumnCount = 3
Me.tblCost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
Me.tblCost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
Me.tblCost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
Me.tblCost.Controls.Add(Me.txtCost, 2, 0)
Me.tblCost.Controls.Add(Me.txtAmount, 0, 0)
Me.tblCost.Controls.Add(Me.lblCost, 1, 0)
Me.tblCost.Location = New System.Drawing.Point(374, 84)
Me.tblCost.Name = "tblCost"
Me.tblCost.RowCount = 1
Me.tblCost.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
Me.tblCost.Size = New System.Drawing.Size(185, 21)
Me.tblCost.TabIndex = 15
'
'txtCost
'
Me.txtCost.Dock = System.Windows.Forms.DockStyle.Fill
Me.txtCost.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
Me.txtCost.Location = New System.Drawing.Point(112, 0)
Me.txtCost.Margin = New System.Windows.Forms.Padding(0)
Me.txtCost.Name = "txtCost"
Me.txtCost.Size = New System.Drawing.Size(73, 20)
Me.txtCost.TabIndex = 2
Me.txtCost.Text = "$0.00"
Me.txtCost.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
Me.txtCost.Value = New Decimal(New Integer() {0, 0, 0, 0})
Me.txtCost.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
'
'txtAmount
'
Me.txtAmount.Dock = System.Windows.Forms.DockStyle.Fill
Me.txtAmount.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
Me.txtAmount.Location = New System.Drawing.Point(0, 0)
Me.txtAmount.Margin = New System.Windows.Forms.Padding(0)
Me.txtAmount.Name = "txtAmount"
Me.txtAmount.Size = New System.Drawing.Size(73, 20)
Me.txtAmount.TabIndex = 0
Me.txtAmount.Text = "$0.00"
Me.txtAmount.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
Me.txtAmount.Value = New Decimal(New Integer() {0, 0, 0, 0})
Me.txtAmount.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
'
'lblCost
'
Me.lblCost.AutoSize = True
Me.lblCost.BackColor = System.Drawing.Color.Transparent
Me.lblCost.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.lblCost.Location = New System.Drawing.Point(76, 3)
Me.lblCost.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
Me.lblCost.Name = "lblCost"
Me.lblCost.Size = New System.Drawing.Size(28, 13)
Me.lblCost.TabIndex = 1
Me.lblCost.Text = "Cost"
'
'cmbOwner
'
Me.cmbOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.cmbOwner.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
Me.cmbOwner.EmptyUserAllowed = True
Me.cmbOwner.EmptyUserCaption = "(Contact Owner)"
Me.cmbOwner.Location = New System.Drawing.Point(93, 111)
Me.cmbOwner.Name = "cmbOwner"
Me.cmbOwner.Size = New System.Drawing.Size(185, 20)
Me.cmbOwner.Sorted = True
Me.cmbOwner.TabIndex = 15
Me.cmbOwner.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
'
'txtOpportunity
'
Me.txtOpportunity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.txtOpportunity.Location = New System.Drawing.Point(374, 3)
Me.txtOpportunity.MaxLength = 128
Me.txtOpportunity.Name = "txtOpportunity"
Me.txtOpportunity.Size = New System.Drawing.Size(185, 20)
Me.txtOpportunity.TabIndex = 2
Me.txtOpportunity.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
'
'cmbLeadSource
'
Me.cmbLeadSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.cmbLeadSource.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
Me.cmbLeadSource.Location = New System.Drawing.Point(374, 30)
Me.cmbLeadSource.Name = "cmbLeadSource"
Me.cmbLeadSource.NullValueText = Nothing
Me.cmbLeadSource.Size = New System.Drawing.Size(185, 20)
Me.cmbLeadSource.Sorted = True
Me.cmbLeadSource.TabIndex = 6
Me.cmbLeadSource.TabStop = False
'
'cmbSalesStage
'
Me.cmbSalesStage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.cmbSalesStage.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
Me.cmbSalesStage.Location = New System.Drawing.Point(93, 84)
Me.cmbSalesStage.Name = "cmbSalesStage"
Me.cmbSalesStage.NullValueText = Nothing
Me.cmbSalesStage.Size = New System.Drawing.Size(185, 20)
Me.cmbSalesStage.TabIndex = 12
Me.cmbSalesStage.TabStop = False
'
'cmbAccount
'
Me.cmbAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.cmbAccount.Location = New System.Drawing.Point(93, 3)
Me.cmbAccount.Name = "cmbAccount"
Me.cmbAccount.NullValueText = Nothing
Me.cmbAccount.Size = New System.Drawing.Size(185, 20)
Me.cmbAccount.Sorted = True
Me.cmbAccount.TabIndex = 0
Me.cmbAccount.TabStop = False
'
'cmbProduct
'
Me.cmbProduct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.cmbProduct.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
Me.cmbProduct.Location = New System.Drawing.Point(93, 57)
Me.cmbProduct.Name = "cmbProduct"
Me.cmbProduct.NullValueText = Nothing
Me.cmbProduct.Size = New System.Drawing.Size(185, 20)
Me.cmbProduct.Sorted = True
Me.cmbProduct.TabIndex = 8
Me.cmbProduct.TabStop = False
'
'Label2
'
Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.Label2.AutoSize = True
Me.Label2.BackColor = System.Drawing.Color.Transparent
Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Label2.Location = New System.Drawing.Point(40, 0)
Me.Label2.Name = "Label2"
Me.Label2.Size = New System.Drawing.Size(47, 27)
Me.Label2.TabIndex = 0
Me.Label2.Text = "Account"
Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'cmbContact
'
Me.cmbContact.AllowNotInList = True
Me.cmbContact.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.cmbContact.HideNoAccounts = True
Me.cmbContact.Location = New System.Drawing.Point(93, 30)
Me.cmbContact.Name = "cmbContact"
Me.cmbContact.NullValueText = Nothing
Me.cmbContact.Size = New System.Drawing.Size(185, 20)
Me.cmbContact.Sorted = True
Me.cmbContact.TabIndex = 4
Me.cmbContact.TabStop = False
'
'Label3
'
Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.Label3.AutoSize = True
Me.Label3.BackColor = System.Drawing.Color.Transparent
Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Label3.Location = New System.Drawing.Point(43, 27)
Me.Label3.Name = "Label3"
Me.Label3.Size = New System.Drawing.Size(44, 27)
Me.Label3.TabIndex = 3
Me.Label3.Text = "Contact"
Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'lblOwner
'
Me.lblOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.lblOwner.AutoSize = True
Me.lblOwner.BackColor = System.Drawing.Color.Transparent
Me.lblOwner.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.lblOwner.Location = New System.Drawing.Point(49, 108)
Me.lblOwner.Name = "lblOwner"
Me.lblOwner.Size = New System.Drawing.Size(38, 27)
Me.lblOwner.TabIndex = 14
Me.lblOwner.Text = "Owner"
Me.lblOwner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Label13
'
Me.Label13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.Label13.AutoSize = True
Me.Label13.BackColor = System.Drawing.Color.Transparent
Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Label13.Location = New System.Drawing.Point(325, 81)
Me.Label13.Name = "Label13"
Me.Label13.Size = New System.Drawing.Size(43, 27)
Me.Label13.TabIndex = 13
Me.Label13.Text = "Amount"
Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Label10
'
Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.Label10.AutoSize = True
Me.Label10.BackColor = System.Drawing.Color.Transparent
Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Label10.Location = New System.Drawing.Point(300, 27)
Me.Label10.Name = "Label10"
Me.Label10.Size = New System.Drawing.Size(68, 27)
Me.Label10.TabIndex = 5
Me.Label10.Text = "Lead Source"
Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Label4
'
Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.Label4.AutoSize = True
Me.Label4.BackColor = System.Drawing.Color.Transparent
Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Label4.Location = New System.Drawing.Point(307, 0)
Me.Label4.Name = "Label4"
Me.Label4.Size = New System.Drawing.Size(61, 27)
Me.Label4.TabIndex = 1
Me.Label4.Text = "Opportunity"
Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Label8
'
Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.Label8.AutoSize = True
Me.Label8.BackColor = System.Drawing.Color.Transparent
Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Label8.Location = New System.Drawing.Point(43, 54)
Me.Label8.Name = "Label8"
Me.Label8.Size = New System.Drawing.Size(44, 27)
Me.Label8.TabIndex = 7
Me.Label8.Text = "Product"
Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'Label6
'
Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.Label6.AutoSize = True
Me.Label6.BackColor = System.Drawing.Color.Transparent
Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Label6.Location = New System.Drawing.Point(23, 81)
Me.Label6.Name = "Label6"
Me.Label6.Size = New System.Drawing.Size(64, 27)
Me.Label6.TabIndex = 11
Me.Label6.Text = "Sales Stage"
Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'FlowLayoutPanelDates
'
Me.FlowLayoutPanelDates.AutoScroll = True
Me.TableLayoutPanel3.SetColumnSpan(Me.FlowLayoutPanelDates, 3)
Me.FlowLayoutPanelDates.Controls.Add(Me.calendarCloseDate)
Me.FlowLayoutPanelDates.Controls.Add(Me.FlowLayoutPanel2)
Me.FlowLayoutPanelDates.Controls.Add(Me.FlowLayoutPanelProbability)
Me.FlowLayoutPanelDates.Dock = System.Windows.Forms.DockStyle.Fill
Me.FlowLayoutPanelDates.Location = New System.Drawing.Point(90, 135)
Me.FlowLayoutPanelDates.Margin = New System.Windows.Forms.Padding(0)
Me.FlowLayoutPanelDates.Name = "FlowLayoutPanelDates"
Me.FlowLayoutPanelDates.Size = New System.Drawing.Size(472, 27)
Me.FlowLayoutPanelDates.TabIndex = 26
'
'calendarCloseDate
'
Me.calendarCloseDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
Me.calendarCloseDate.Location = New System.Drawing.Point(3, 3)
Me.calendarCloseDate.Name = "calendarCloseDate"
Me.calendarCloseDate.Size = New System.Drawing.Size(86, 20)
Me.calendarCloseDate.TabIndex = 0
Me.calendarCloseDate.Value = New Date(2015, 4, 21, 0, 0, 0, 0)
Me.calendarCloseDate.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
'
'FlowLayoutPanel2
'
Me.FlowLayoutPanel2.Controls.Add(Me.lblContactType1)
Me.FlowLayoutPanel2.Controls.Add(Me.calendarEnteredDate)
Me.FlowLayoutPanel2.Location = New System.Drawing.Point(92, 0)
Me.FlowLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
Me.FlowLayoutPanel2.Size = New System.Drawing.Size(172, 25)
Me.FlowLayoutPanel2.TabIndex = 2
'
'lblContactType1
'
Me.lblContactType1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.lblContactType1.AutoEllipsis = True
Me.lblContactType1.AutoSize = True
Me.lblContactType1.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.lblContactType1.Location = New System.Drawing.Point(3, 0)
Me.lblContactType1.Name = "lblContactType1"
Me.lblContactType1.Size = New System.Drawing.Size(70, 26)
Me.lblContactType1.TabIndex = 0
Me.lblContactType1.Text = "Entered Date"
Me.lblContactType1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'calendarEnteredDate
'
Me.calendarEnteredDate.BackColor = System.Drawing.SystemColors.Control
Me.calendarEnteredDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
Me.calendarEnteredDate.Location = New System.Drawing.Point(79, 3)
Me.calendarEnteredDate.Name = "calendarEnteredDate"
Me.calendarEnteredDate.ReadOnly = True
Me.calendarEnteredDate.Size = New System.Drawing.Size(87, 20)
Me.calendarEnteredDate.TabIndex = 1
Me.calendarEnteredDate.TabStop = False
Me.calendarEnteredDate.Value = New Date(2015, 4, 21, 0, 0, 0, 0)
Me.calendarEnteredDate.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
'
'FlowLayoutPanelProbability
'
Me.FlowLayoutPanelProbability.Controls.Add(Me.Label14)
Me.FlowLayoutPanelProbability.Controls.Add(Me.txtProbability)
Me.FlowLayoutPanelProbability.Location = New System.Drawing.Point(264, 0)
Me.FlowLayoutPanelProbability.Margin = New System.Windows.Forms.Padding(0)
Me.FlowLayoutPanelProbability.Name = "FlowLayoutPanelProbability"
Me.FlowLayoutPanelProbability.Size = New System.Drawing.Size(119, 27)
Me.FlowLayoutPanelProbability.TabIndex = 1
'
'Label14
'
Me.Label14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.Label14.AutoSize = True
Me.Label14.BackColor = System.Drawing.Color.Transparent
Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Label14.Location = New System.Drawing.Point(3, 0)
Me.Label14.Name = "Label14"
Me.Label14.Size = New System.Drawing.Size(55, 26)
Me.Label14.TabIndex = 0
Me.Label14.Text = "Probability"
Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'txtProbability
'
Me.txtProbability.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.txtProbability.BackColor = System.Drawing.SystemColors.Control
Me.txtProbability.Location = New System.Drawing.Point(64, 3)
Me.txtProbability.Name = "txtProbability"
Me.txtProbability.ReadOnly = True
Me.txtProbability.Size = New System.Drawing.Size(48, 20)
Me.txtProbability.TabIndex = 1
Me.txtProbability.TabStop = False
Me.txtProbability.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
'
'Label7
'
Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.Label7.AutoSize = True
Me.Label7.BackColor = System.Drawing.Color.Transparent
Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Label7.Location = New System.Drawing.Point(337, 54)
Me.Label7.Name = "Label7"
Me.Label7.Size = New System.Drawing.Size(31, 27)
Me.Label7.TabIndex = 16
Me.Label7.Text = "Lead"
Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'LeadBox
'
Me.LeadBox.Dock = System.Windows.Forms.DockStyle.Fill
Me.LeadBox.Enabled = False
Me.LeadBox.Location = New System.Drawing.Point(374, 57)
Me.LeadBox.Name = "LeadBox"
Me.LeadBox.Size = New System.Drawing.Size(185, 21)
Me.LeadBox.TabIndex = 10
'
'Label9
'
Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.Label9.AutoSize = True
Me.Label9.BackColor = System.Drawing.Color.Transparent
Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
Me.Label9.Location = New System.Drawing.Point(40, 362)
Me.Label9.Name = "Label9"
Me.Label9.Size = New System.Drawing.Size(54, 13)
Me.Label9.TabIndex = 9
Me.Label9.Text = "Campaign"
Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
Me.Label9.Visible = False
'
'cmbCampaign
'
Me.cmbCampaign.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.cmbCampaign.Location = New System.Drawing.Point(188, 362)
Me.cmbCampaign.Name = "cmbCampaign"
Me.cmbCampaign.NullValueText = Nothing
Me.cmbCampaign.Size = New System.Drawing.Size(185, 21)
Me.cmbCampaign.TabIndex = 10
Me.cmbCampaign.TabStop = False
Me.cmbCampaign.Visible = False
'
'OpportunityDataControl
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.Controls.Add(Me.TableLayoutPanel3)
Me.Controls.Add(Me.Label9)
Me.Controls.Add(Me.cmbCampaign)
Me.Name = "OpportunityDataControl"
Me.Size = New System.Drawing.Size(562, 413)
Me.TableLayoutPanel3.ResumeLayout(False)
Me.TableLayoutPanel3.PerformLayout()
Me.tblCost.ResumeLayout(False)
Me.tblCost.PerformLayout()
Me.FlowLayoutPanelDates.ResumeLayout(False)
Me.FlowLayoutPanelDates.PerformLayout()
Me.FlowLayoutPanel2.ResumeLayout(False)
Me.FlowLayoutPanel2.PerformLayout()
Me.FlowLayoutPanelProbability.ResumeLayout(False)
Me.FlowLayoutPanelProbability.PerformLayout()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblContactType2 As System.Windows.Forms.Label
    Friend WithEvents lblContactType1 As System.Windows.Forms.Label
    Friend WithEvents txtProbability As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtOpportunity As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbAccount As AccountsComboBox
    Friend WithEvents cmbProduct As ProductsComboBox
    Friend WithEvents cmbSalesStage As SalesStagesComboBox
    Friend WithEvents cmbLeadSource As LeadSourcesComboBox
    Friend WithEvents txtAmount As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txtDescription As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents calendarCloseDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents calendarEnteredDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbContact As ContactsComboBox
    Friend WithEvents txtNextStep As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents cmbOwner As AssignedToComboBox
    Friend WithEvents LeadBox As LeadBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tblCost As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtCost As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents lblCost As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbCampaign As CampaignComboBox
    Friend WithEvents FlowLayoutPanelDates As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowLayoutPanelProbability As System.Windows.Forms.FlowLayoutPanel

End Class
