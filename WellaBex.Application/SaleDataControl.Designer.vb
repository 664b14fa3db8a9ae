<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleDataControl
    Inherits WellaBex.Application.SafeUserControl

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
        Me.txtNote = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtQuoteNumber = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.gbCharacteristics = New Janus.Windows.EditControls.UIGroupBox()
        Me.BtAddress = New WellaBex.Application.AddressBoxGeneric()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.caendarSaleDate = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.txtTaxRate = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.txtTax = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.txtSubTotal = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.txtTotal = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.calendarEnteredDate = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbSaleRep = New WellaBex.Application.UsersComboBox()
        Me.cmbAccount = New WellaBex.Application.AccountsComboBox()
        Me.cmbContact = New WellaBex.Application.ContactsComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtCommission = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.cmbStatus = New WellaBex.Application.NamedObjectsComboBox()
        Me.cmbTerm = New WellaBex.Application.TermsComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtShippingAndHandling = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.LeadSourcesComboBox = New WellaBex.Application.LeadSourcesComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCost = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LeadBox1 = New WellaBex.Application.LeadBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmbCampaign = New WellaBex.Application.CampaignComboBox()
        CType(Me.gbCharacteristics, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbCharacteristics.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtNote
        '
        Me.txtNote.AcceptsReturn = True
        Me.txtNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtNote, 8)
        Me.txtNote.Location = New System.Drawing.Point(78, 273)
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.TableLayoutPanel1.SetRowSpan(Me.txtNote, 2)
        Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtNote.Size = New System.Drawing.Size(562, 78)
        Me.txtNote.TabIndex = 37
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(12, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 27)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Description"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtQuoteNumber
        '
        Me.txtQuoteNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtQuoteNumber, 3)
        Me.txtQuoteNumber.Location = New System.Drawing.Point(403, 3)
        Me.txtQuoteNumber.MaxLength = 64
        Me.txtQuoteNumber.Name = "txtQuoteNumber"
        Me.txtQuoteNumber.Size = New System.Drawing.Size(237, 20)
        Me.txtQuoteNumber.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(354, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 27)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Order #"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(3, 270)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Note"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(35, 81)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 27)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Status"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbCharacteristics
        '
        Me.gbCharacteristics.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbCharacteristics.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.gbCharacteristics, 4)
        Me.gbCharacteristics.Controls.Add(Me.BtAddress)
        Me.gbCharacteristics.Location = New System.Drawing.Point(3, 111)
        Me.gbCharacteristics.Name = "gbCharacteristics"
        Me.TableLayoutPanel1.SetRowSpan(Me.gbCharacteristics, 6)
        Me.gbCharacteristics.Size = New System.Drawing.Size(309, 156)
        Me.gbCharacteristics.TabIndex = 22
        Me.gbCharacteristics.Text = "Address"
        Me.gbCharacteristics.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'BtAddress
        '
        Me.BtAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtAddress.Location = New System.Drawing.Point(6, 23)
        Me.BtAddress.Name = "BtAddress"
        Me.BtAddress.Size = New System.Drawing.Size(301, 135)
        Me.BtAddress.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(28, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 27)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Contact"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(25, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 27)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Account"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtDescription, 3)
        Me.txtDescription.Location = New System.Drawing.Point(78, 57)
        Me.txtDescription.MaxLength = 256
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(234, 20)
        Me.txtDescription.TabIndex = 4
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Location = New System.Drawing.Point(338, 27)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(59, 27)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "Order Date"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Location = New System.Drawing.Point(498, 162)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(49, 27)
        Me.Label25.TabIndex = 23
        Me.Label25.Text = "Sub-total"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label27.Location = New System.Drawing.Point(511, 216)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(36, 27)
        Me.Label27.TabIndex = 31
        Me.Label27.Text = "Total"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(522, 189)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(25, 27)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "Tax"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(346, 189)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(51, 27)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "Tax Rate"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'caendarSaleDate
        '
        Me.caendarSaleDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.caendarSaleDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.caendarSaleDate.Location = New System.Drawing.Point(403, 30)
        Me.caendarSaleDate.Name = "caendarSaleDate"
        Me.caendarSaleDate.Size = New System.Drawing.Size(84, 20)
        Me.caendarSaleDate.TabIndex = 11
        Me.caendarSaleDate.Value = New Date(2011, 5, 27, 0, 0, 0, 0)
        Me.caendarSaleDate.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        '
        'txtTaxRate
        '
        Me.txtTaxRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTaxRate.DecimalDigits = 3
        Me.txtTaxRate.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Percent
        Me.txtTaxRate.Location = New System.Drawing.Point(403, 192)
        Me.txtTaxRate.Name = "txtTaxRate"
        Me.txtTaxRate.Size = New System.Drawing.Size(84, 20)
        Me.txtTaxRate.TabIndex = 26
        Me.txtTaxRate.Text = "0.000 %"
        Me.txtTaxRate.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtTaxRate.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTaxRate.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtTax
        '
        Me.txtTax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTax.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTax.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtTax.Location = New System.Drawing.Point(553, 192)
        Me.txtTax.Name = "txtTax"
        Me.txtTax.ReadOnly = True
        Me.txtTax.Size = New System.Drawing.Size(87, 20)
        Me.txtTax.TabIndex = 29
        Me.txtTax.Text = "$0.00"
        Me.txtTax.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtTax.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTax.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtSubTotal
        '
        Me.txtSubTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubTotal.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtSubTotal.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtSubTotal.Location = New System.Drawing.Point(553, 165)
        Me.txtSubTotal.Name = "txtSubTotal"
        Me.txtSubTotal.ReadOnly = True
        Me.txtSubTotal.Size = New System.Drawing.Size(87, 20)
        Me.txtSubTotal.TabIndex = 24
        Me.txtSubTotal.Text = "$0.00"
        Me.txtSubTotal.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtSubTotal.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSubTotal.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtTotal
        '
        Me.txtTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotal.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtTotal.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtTotal.Location = New System.Drawing.Point(553, 219)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.ReadOnly = True
        Me.txtTotal.Size = New System.Drawing.Size(87, 20)
        Me.txtTotal.TabIndex = 32
        Me.txtTotal.Text = "$0.00"
        Me.txtTotal.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtTotal.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTotal.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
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
        '
        'calendarEnteredDate
        '
        Me.calendarEnteredDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.calendarEnteredDate.BackColor = System.Drawing.SystemColors.Control
        Me.calendarEnteredDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.calendarEnteredDate.Location = New System.Drawing.Point(553, 30)
        Me.calendarEnteredDate.Name = "calendarEnteredDate"
        Me.calendarEnteredDate.ReadOnly = True
        Me.calendarEnteredDate.ShowDropDown = False
        Me.calendarEnteredDate.Size = New System.Drawing.Size(87, 20)
        Me.calendarEnteredDate.TabIndex = 13
        Me.calendarEnteredDate.Value = New Date(2011, 5, 27, 0, 0, 0, 0)
        Me.calendarEnteredDate.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(346, 54)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(51, 27)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Sale Rep"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbSaleRep
        '
        Me.cmbSaleRep.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmbSaleRep, 3)
        Me.cmbSaleRep.Location = New System.Drawing.Point(403, 57)
        Me.cmbSaleRep.Name = "cmbSaleRep"
        Me.cmbSaleRep.ShowIncludeAllSelector = False
        Me.cmbSaleRep.ShowNoChange = False
        Me.cmbSaleRep.ShowUsersMode = WellaBex.Application.ShowUsersMode.MyScope
        Me.cmbSaleRep.Size = New System.Drawing.Size(237, 20)
        Me.cmbSaleRep.TabIndex = 15
        Me.cmbSaleRep.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'cmbAccount
        '
        Me.cmbAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmbAccount, 3)
        Me.cmbAccount.Location = New System.Drawing.Point(78, 3)
        Me.cmbAccount.Name = "cmbAccount"
        Me.cmbAccount.NullValueText = Nothing
        Me.cmbAccount.Size = New System.Drawing.Size(234, 20)
        Me.cmbAccount.Sorted = True
        Me.cmbAccount.TabIndex = 0
        Me.cmbAccount.TabStop = False
        '
        'cmbContact
        '
        Me.cmbContact.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmbContact, 3)
        Me.cmbContact.HideNoAccounts = True
        Me.cmbContact.Location = New System.Drawing.Point(78, 30)
        Me.cmbContact.Name = "cmbContact"
        Me.cmbContact.NullValueText = Nothing
        Me.cmbContact.Size = New System.Drawing.Size(234, 20)
        Me.cmbContact.Sorted = True
        Me.cmbContact.TabIndex = 2
        Me.cmbContact.TabStop = False
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(335, 243)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(62, 27)
        Me.Label13.TabIndex = 33
        Me.Label13.Text = "Commission"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCommission
        '
        Me.txtCommission.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCommission.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtCommission.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtCommission.Location = New System.Drawing.Point(403, 246)
        Me.txtCommission.Name = "txtCommission"
        Me.txtCommission.ReadOnly = True
        Me.txtCommission.Size = New System.Drawing.Size(84, 20)
        Me.txtCommission.TabIndex = 34
        Me.txtCommission.Text = "$0.00"
        Me.txtCommission.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtCommission.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCommission.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'cmbStatus
        '
        Me.cmbStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbStatus.Location = New System.Drawing.Point(78, 84)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.NullValueText = Nothing
        Me.cmbStatus.Size = New System.Drawing.Size(84, 20)
        Me.cmbStatus.TabIndex = 6
        Me.cmbStatus.TabStop = False
        '
        'cmbTerm
        '
        Me.cmbTerm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTerm.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbTerm.Location = New System.Drawing.Point(228, 84)
        Me.cmbTerm.Name = "cmbTerm"
        Me.cmbTerm.NullValueText = Nothing
        Me.cmbTerm.Size = New System.Drawing.Size(84, 20)
        Me.cmbTerm.TabIndex = 8
        Me.cmbTerm.TabStop = False
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(191, 81)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(31, 27)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "Term"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(363, 216)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(34, 27)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "S && H"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtShippingAndHandling
        '
        Me.txtShippingAndHandling.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtShippingAndHandling.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtShippingAndHandling.Location = New System.Drawing.Point(403, 219)
        Me.txtShippingAndHandling.Name = "txtShippingAndHandling"
        Me.txtShippingAndHandling.Size = New System.Drawing.Size(84, 20)
        Me.txtShippingAndHandling.TabIndex = 30
        Me.txtShippingAndHandling.Text = "$0.00"
        Me.txtShippingAndHandling.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtShippingAndHandling.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtShippingAndHandling.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'LeadSourcesComboBox
        '
        Me.LeadSourcesComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.LeadSourcesComboBox, 3)
        Me.LeadSourcesComboBox.Location = New System.Drawing.Point(403, 84)
        Me.LeadSourcesComboBox.Name = "LeadSourcesComboBox"
        Me.LeadSourcesComboBox.NullValueText = Nothing
        Me.LeadSourcesComboBox.Size = New System.Drawing.Size(237, 20)
        Me.LeadSourcesComboBox.TabIndex = 17
        Me.LeadSourcesComboBox.TabStop = False
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(329, 81)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 27)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Lead Source"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCost
        '
        Me.txtCost.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCost.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtCost.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtCost.Location = New System.Drawing.Point(553, 246)
        Me.txtCost.Name = "txtCost"
        Me.txtCost.ReadOnly = True
        Me.txtCost.Size = New System.Drawing.Size(87, 20)
        Me.txtCost.TabIndex = 36
        Me.txtCost.Text = "$0.00"
        Me.txtCost.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtCost.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCost.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(503, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 27)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Entered"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(519, 243)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 27)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "Cost"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LeadBox1
        '
        Me.LeadBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.LeadBox1, 3)
        Me.LeadBox1.Enabled = False
        Me.LeadBox1.Location = New System.Drawing.Point(403, 111)
        Me.LeadBox1.Name = "LeadBox1"
        Me.LeadBox1.Size = New System.Drawing.Size(237, 21)
        Me.LeadBox1.TabIndex = 19
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(366, 108)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(31, 27)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "Lead"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 9
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.txtQuoteNumber, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtNote, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.txtDescription, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbStatus, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbContact, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbAccount, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 7, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.calendarEnteredDate, 8, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label23, 5, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.caendarSaleDate, 6, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label22, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbTerm, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 5, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbSaleRep, 6, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 5, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LeadSourcesComboBox, 6, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 5, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LeadBox1, 6, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 5, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.txtCommission, 6, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 7, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.txtCost, 8, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label14, 5, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.txtShippingAndHandling, 6, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label27, 7, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTotal, 8, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTax, 8, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label17, 7, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTaxRate, 6, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label18, 5, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label25, 7, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSubTotal, 8, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label15, 5, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbCampaign, 6, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.gbCharacteristics, 0, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 12
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(643, 354)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(343, 135)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(54, 27)
        Me.Label15.TabIndex = 20
        Me.Label15.Text = "Campaign"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label15.Visible = False
        '
        'cmbCampaign
        '
        Me.cmbCampaign.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmbCampaign, 3)
        Me.cmbCampaign.Location = New System.Drawing.Point(403, 138)
        Me.cmbCampaign.Name = "cmbCampaign"
        Me.cmbCampaign.NullValueText = Nothing
        Me.cmbCampaign.Size = New System.Drawing.Size(237, 21)
        Me.cmbCampaign.TabIndex = 21
        Me.cmbCampaign.TabStop = False
        Me.cmbCampaign.Visible = False
        '
        'SaleDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MinimumSize = New System.Drawing.Size(525, 354)
        Me.Name = "SaleDataControl"
        Me.Size = New System.Drawing.Size(643, 354)
        CType(Me.gbCharacteristics, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbCharacteristics.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents gbCharacteristics As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents txtNote As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtQuoteNumber As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cmbAccount As AccountsComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents caendarSaleDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents txtTaxRate As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents cmbContact As ContactsComboBox
    Friend WithEvents txtTax As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txtSubTotal As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txtTotal As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents calendarEnteredDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents cmbSaleRep As UsersComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtCommission As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents cmbStatus As NamedObjectsComboBox
    Friend WithEvents cmbTerm As TermsComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtShippingAndHandling As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents BtAddress As AddressBoxGeneric
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LeadSourcesComboBox As LeadSourcesComboBox
    Friend WithEvents LeadBox1 As LeadBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtCost As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmbCampaign As CampaignComboBox
End Class
