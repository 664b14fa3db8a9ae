<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuotationDataControl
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
        Dim UIComboBoxItem1 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Dim UIComboBoxItem2 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Dim UIComboBoxItem3 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Dim UIComboBoxItem4 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.gbShip = New Janus.Windows.EditControls.UIGroupBox
        Me.cmdChangeShipAddress = New System.Windows.Forms.LinkLabel
        Me.cmbSelectShipAddressType = New System.Windows.Forms.ComboBox
        Me.StAddress = New WellaBex.Application.AddressBoxGeneric
        Me.txtTotal = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.cmbAccount = New WellaBex.Application.AccountsComboBox
        Me.cmbOwner = New WellaBex.Application.AssignedToComboBox
        Me.txtSubTotal = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.lblOwner = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtSH = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtTax = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.cmbContact = New WellaBex.Application.ContactsComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.calendarEnteredDate = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtTaxRate = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.txtQuoteNumber = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbTerm = New WellaBex.Application.TermsComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.caendarlExpDate = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.cmbStatus = New Janus.Windows.EditControls.UIComboBox
        Me.gbBill = New Janus.Windows.EditControls.UIGroupBox
        Me.cmdChangeBillAddress = New System.Windows.Forms.LinkLabel
        Me.cmbSelectBillAddressType = New System.Windows.Forms.ComboBox
        Me.BtAddress = New WellaBex.Application.AddressBoxGeneric
        Me.chkHasShipTo = New Janus.Windows.EditControls.UICheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtCost = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.LeadSourcesComboBox = New WellaBex.Application.LeadSourcesComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.LeadBox = New WellaBex.Application.LeadBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmbCampaign = New WellaBex.Application.CampaignComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtNote = New Janus.Windows.GridEX.EditControls.EditBox
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.gbShip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbShip.SuspendLayout()
        CType(Me.gbBill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBill.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label20.Location = New System.Drawing.Point(178, 73)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(22, 13)
        Me.Label20.TabIndex = 8
        Me.Label20.Text = "Zip"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label21.Location = New System.Drawing.Point(123, 73)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(32, 13)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "State"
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
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.gbShip, 5, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTotal, 3, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbAccount, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbOwner, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSubTotal, 3, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.lblOwner, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblTotal, 2, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSH, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label25, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTax, 3, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbContact, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label24, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.calendarEnteredDate, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label18, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTaxRate, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtQuoteNumber, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbTerm, 3, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label17, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtDescription, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label23, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.caendarlExpDate, 3, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label22, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbStatus, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.gbBill, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkHasShipTo, 6, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.txtCost, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.LeadSourcesComboBox, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.LeadBox, 1, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbCampaign, 1, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.txtNote, 1, 13)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 15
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
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(656, 547)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(25, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 27)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Account"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbShip
        '
        Me.gbShip.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbShip.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.gbShip, 4)
        Me.gbShip.Controls.Add(Me.cmdChangeShipAddress)
        Me.gbShip.Controls.Add(Me.cmbSelectShipAddressType)
        Me.gbShip.Controls.Add(Me.StAddress)
        Me.gbShip.Location = New System.Drawing.Point(333, 189)
        Me.gbShip.Margin = New System.Windows.Forms.Padding(0)
        Me.gbShip.Name = "gbShip"
        Me.TableLayoutPanel1.SetRowSpan(Me.gbShip, 6)
        Me.gbShip.Size = New System.Drawing.Size(323, 162)
        Me.gbShip.TabIndex = 40
        Me.gbShip.Text = "Shipping"
        Me.gbShip.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'cmdChangeShipAddress
        '
        Me.cmdChangeShipAddress.AutoSize = True
        Me.cmdChangeShipAddress.Enabled = False
        Me.cmdChangeShipAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdChangeShipAddress.Location = New System.Drawing.Point(75, 10)
        Me.cmdChangeShipAddress.Name = "cmdChangeShipAddress"
        Me.cmdChangeShipAddress.Size = New System.Drawing.Size(140, 13)
        Me.cmdChangeShipAddress.TabIndex = 0
        Me.cmdChangeShipAddress.TabStop = True
        Me.cmdChangeShipAddress.Text = "Select address from Contact"
        Me.cmdChangeShipAddress.Visible = False
        '
        'cmbSelectShipAddressType
        '
        Me.cmbSelectShipAddressType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSelectShipAddressType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelectShipAddressType.FormattingEnabled = True
        Me.cmbSelectShipAddressType.Location = New System.Drawing.Point(74, 4)
        Me.cmbSelectShipAddressType.Name = "cmbSelectShipAddressType"
        Me.cmbSelectShipAddressType.Size = New System.Drawing.Size(240, 21)
        Me.cmbSelectShipAddressType.TabIndex = 1
        Me.cmbSelectShipAddressType.Visible = False
        '
        'StAddress
        '
        Me.StAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StAddress.Location = New System.Drawing.Point(1, 26)
        Me.StAddress.Margin = New System.Windows.Forms.Padding(0)
        Me.StAddress.Name = "StAddress"
        Me.StAddress.Size = New System.Drawing.Size(316, 135)
        Me.StAddress.TabIndex = 2
        '
        'txtTotal
        '
        Me.txtTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotal.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtTotal.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Numeric
        Me.txtTotal.Location = New System.Drawing.Point(232, 246)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.ReadOnly = True
        Me.txtTotal.Size = New System.Drawing.Size(88, 20)
        Me.txtTotal.TabIndex = 27
        Me.txtTotal.Text = "$0.00"
        Me.txtTotal.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtTotal.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTotal.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'cmbAccount
        '
        Me.cmbAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmbAccount, 3)
        Me.cmbAccount.Location = New System.Drawing.Point(78, 3)
        Me.cmbAccount.Name = "cmbAccount"
        Me.cmbAccount.NullValueText = Nothing
        Me.cmbAccount.Size = New System.Drawing.Size(242, 20)
        Me.cmbAccount.Sorted = True
        Me.cmbAccount.TabIndex = 1
        Me.cmbAccount.TabStop = False
        '
        'cmbOwner
        '
        Me.cmbOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmbOwner, 3)
        Me.cmbOwner.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbOwner.EmptyUserAllowed = True
        Me.cmbOwner.EmptyUserCaption = "(Contact Owner)"
        Me.cmbOwner.Location = New System.Drawing.Point(78, 111)
        Me.cmbOwner.Name = "cmbOwner"
        Me.cmbOwner.Size = New System.Drawing.Size(242, 20)
        Me.cmbOwner.Sorted = True
        Me.cmbOwner.TabIndex = 9
        Me.cmbOwner.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtSubTotal
        '
        Me.txtSubTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubTotal.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtSubTotal.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Numeric
        Me.txtSubTotal.Location = New System.Drawing.Point(232, 219)
        Me.txtSubTotal.Name = "txtSubTotal"
        Me.txtSubTotal.ReadOnly = True
        Me.txtSubTotal.Size = New System.Drawing.Size(88, 20)
        Me.txtSubTotal.TabIndex = 25
        Me.txtSubTotal.Text = "$0.00"
        Me.txtSubTotal.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtSubTotal.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSubTotal.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'lblOwner
        '
        Me.lblOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOwner.AutoSize = True
        Me.lblOwner.BackColor = System.Drawing.Color.Transparent
        Me.lblOwner.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblOwner.Location = New System.Drawing.Point(34, 108)
        Me.lblOwner.Name = "lblOwner"
        Me.lblOwner.Size = New System.Drawing.Size(38, 27)
        Me.lblOwner.TabIndex = 8
        Me.lblOwner.Text = "Owner"
        Me.lblOwner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.AutoSize = True
        Me.lblTotal.BackColor = System.Drawing.Color.Transparent
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTotal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTotal.Location = New System.Drawing.Point(190, 243)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(36, 27)
        Me.lblTotal.TabIndex = 26
        Me.lblTotal.Text = "Total"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(28, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 27)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Contact"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSH
        '
        Me.txtSH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSH.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Numeric
        Me.txtSH.Location = New System.Drawing.Point(78, 219)
        Me.txtSH.Name = "txtSH"
        Me.txtSH.Size = New System.Drawing.Size(88, 20)
        Me.txtSH.TabIndex = 23
        Me.txtSH.Text = "$0.00"
        Me.txtSH.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtSH.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSH.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'Label25
        '
        Me.Label25.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label25.Location = New System.Drawing.Point(177, 216)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(49, 27)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "Sub-total"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTax
        '
        Me.txtTax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTax.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTax.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Numeric
        Me.txtTax.Location = New System.Drawing.Point(232, 192)
        Me.txtTax.Name = "txtTax"
        Me.txtTax.ReadOnly = True
        Me.txtTax.Size = New System.Drawing.Size(88, 20)
        Me.txtTax.TabIndex = 21
        Me.txtTax.Text = "$0.00"
        Me.txtTax.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtTax.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTax.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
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
        Me.cmbContact.Size = New System.Drawing.Size(242, 20)
        Me.cmbContact.Sorted = True
        Me.cmbContact.TabIndex = 3
        Me.cmbContact.TabStop = False
        '
        'Label24
        '
        Me.Label24.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label24.Location = New System.Drawing.Point(38, 216)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(34, 27)
        Me.Label24.TabIndex = 22
        Me.Label24.Text = "S && H"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(26, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 27)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Quote #"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'calendarEnteredDate
        '
        Me.calendarEnteredDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.calendarEnteredDate.BackColor = System.Drawing.SystemColors.Control
        Me.calendarEnteredDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        Me.calendarEnteredDate.Location = New System.Drawing.Point(78, 138)
        Me.calendarEnteredDate.Name = "calendarEnteredDate"
        Me.calendarEnteredDate.ReadOnly = True
        Me.calendarEnteredDate.ShowDropDown = False
        Me.calendarEnteredDate.Size = New System.Drawing.Size(88, 20)
        Me.calendarEnteredDate.TabIndex = 11
        Me.calendarEnteredDate.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        '
        'Label18
        '
        Me.Label18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(201, 189)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(25, 27)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "Tax"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTaxRate
        '
        Me.txtTaxRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTaxRate.DecimalDigits = 3
        Me.txtTaxRate.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Percent
        Me.txtTaxRate.Location = New System.Drawing.Point(78, 192)
        Me.txtTaxRate.Name = "txtTaxRate"
        Me.txtTaxRate.Size = New System.Drawing.Size(88, 20)
        Me.txtTaxRate.TabIndex = 19
        Me.txtTaxRate.Text = "0.000 %"
        Me.txtTaxRate.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtTaxRate.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTaxRate.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'txtQuoteNumber
        '
        Me.txtQuoteNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuoteNumber.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtQuoteNumber, 3)
        Me.txtQuoteNumber.Location = New System.Drawing.Point(78, 57)
        Me.txtQuoteNumber.MaxLength = 64
        Me.txtQuoteNumber.Name = "txtQuoteNumber"
        Me.txtQuoteNumber.Size = New System.Drawing.Size(242, 20)
        Me.txtQuoteNumber.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(12, 81)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 27)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Description"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbTerm
        '
        Me.cmbTerm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTerm.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbTerm.Location = New System.Drawing.Point(232, 165)
        Me.cmbTerm.Name = "cmbTerm"
        Me.cmbTerm.NullValueText = Nothing
        Me.cmbTerm.Size = New System.Drawing.Size(88, 20)
        Me.cmbTerm.TabIndex = 17
        Me.cmbTerm.TabStop = False
        '
        'Label17
        '
        Me.Label17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(21, 189)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(51, 27)
        Me.Label17.TabIndex = 18
        Me.Label17.Text = "Tax Rate"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtDescription, 3)
        Me.txtDescription.Location = New System.Drawing.Point(78, 84)
        Me.txtDescription.MaxLength = 256
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(242, 20)
        Me.txtDescription.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(14, 135)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 27)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Enter Date"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label23.Location = New System.Drawing.Point(175, 135)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(51, 27)
        Me.Label23.TabIndex = 12
        Me.Label23.Text = "Exp Date"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'caendarlExpDate
        '
        Me.caendarlExpDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.caendarlExpDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        Me.caendarlExpDate.Location = New System.Drawing.Point(232, 138)
        Me.caendarlExpDate.Name = "caendarlExpDate"
        Me.caendarlExpDate.Size = New System.Drawing.Size(88, 20)
        Me.caendarlExpDate.TabIndex = 13
        Me.caendarlExpDate.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(35, 162)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 27)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Status"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label22.Location = New System.Drawing.Point(195, 162)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(31, 27)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "Term"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbStatus
        '
        Me.cmbStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbStatus.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        UIComboBoxItem1.FormatStyle.Alpha = 0
        UIComboBoxItem1.IsSeparator = False
        UIComboBoxItem1.Text = "Active"
        UIComboBoxItem1.Value = "Active"
        UIComboBoxItem2.FormatStyle.Alpha = 0
        UIComboBoxItem2.IsSeparator = False
        UIComboBoxItem2.Text = "Accepted"
        UIComboBoxItem2.Value = "Accepted"
        UIComboBoxItem3.FormatStyle.Alpha = 0
        UIComboBoxItem3.IsSeparator = False
        UIComboBoxItem3.Text = "Rejected"
        UIComboBoxItem3.Value = "Rejected"
        UIComboBoxItem4.FormatStyle.Alpha = 0
        UIComboBoxItem4.IsSeparator = False
        UIComboBoxItem4.Text = "Lost"
        UIComboBoxItem4.Value = "Lost"
        Me.cmbStatus.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UIComboBoxItem1, UIComboBoxItem2, UIComboBoxItem3, UIComboBoxItem4})
        Me.cmbStatus.Location = New System.Drawing.Point(78, 165)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(88, 20)
        Me.cmbStatus.TabIndex = 15
        Me.cmbStatus.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'gbBill
        '
        Me.gbBill.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbBill.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.gbBill, 4)
        Me.gbBill.Controls.Add(Me.cmdChangeBillAddress)
        Me.gbBill.Controls.Add(Me.cmbSelectBillAddressType)
        Me.gbBill.Controls.Add(Me.BtAddress)
        Me.gbBill.Location = New System.Drawing.Point(333, 0)
        Me.gbBill.Margin = New System.Windows.Forms.Padding(0)
        Me.gbBill.Name = "gbBill"
        Me.TableLayoutPanel1.SetRowSpan(Me.gbBill, 6)
        Me.gbBill.Size = New System.Drawing.Size(323, 162)
        Me.gbBill.TabIndex = 38
        Me.gbBill.Text = "Billing"
        Me.gbBill.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'cmdChangeBillAddress
        '
        Me.cmdChangeBillAddress.AutoSize = True
        Me.cmdChangeBillAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdChangeBillAddress.Location = New System.Drawing.Point(75, 8)
        Me.cmdChangeBillAddress.Name = "cmdChangeBillAddress"
        Me.cmdChangeBillAddress.Size = New System.Drawing.Size(140, 13)
        Me.cmdChangeBillAddress.TabIndex = 0
        Me.cmdChangeBillAddress.TabStop = True
        Me.cmdChangeBillAddress.Text = "Select address from Contact"
        Me.cmdChangeBillAddress.Visible = False
        '
        'cmbSelectBillAddressType
        '
        Me.cmbSelectBillAddressType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSelectBillAddressType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelectBillAddressType.FormattingEnabled = True
        Me.cmbSelectBillAddressType.Location = New System.Drawing.Point(74, 3)
        Me.cmbSelectBillAddressType.Name = "cmbSelectBillAddressType"
        Me.cmbSelectBillAddressType.Size = New System.Drawing.Size(240, 21)
        Me.cmbSelectBillAddressType.TabIndex = 1
        Me.cmbSelectBillAddressType.Visible = False
        '
        'BtAddress
        '
        Me.BtAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtAddress.Location = New System.Drawing.Point(1, 26)
        Me.BtAddress.Margin = New System.Windows.Forms.Padding(0)
        Me.BtAddress.Name = "BtAddress"
        Me.BtAddress.Size = New System.Drawing.Size(316, 135)
        Me.BtAddress.TabIndex = 2
        '
        'chkHasShipTo
        '
        Me.chkHasShipTo.Checked = True
        Me.chkHasShipTo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkHasShipTo, 3)
        Me.chkHasShipTo.Location = New System.Drawing.Point(411, 165)
        Me.chkHasShipTo.Name = "chkHasShipTo"
        Me.chkHasShipTo.Size = New System.Drawing.Size(141, 20)
        Me.chkHasShipTo.TabIndex = 39
        Me.chkHasShipTo.Text = "Has Shipping Address"
        Me.chkHasShipTo.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(44, 243)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 27)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Cost"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCost
        '
        Me.txtCost.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCost.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtCost.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Numeric
        Me.txtCost.Location = New System.Drawing.Point(78, 246)
        Me.txtCost.Name = "txtCost"
        Me.txtCost.ReadOnly = True
        Me.txtCost.Size = New System.Drawing.Size(88, 20)
        Me.txtCost.TabIndex = 29
        Me.txtCost.Text = "$0.00"
        Me.txtCost.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtCost.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCost.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(4, 270)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(68, 27)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "Lead Source"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LeadSourcesComboBox
        '
        Me.LeadSourcesComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.LeadSourcesComboBox, 3)
        Me.LeadSourcesComboBox.Location = New System.Drawing.Point(78, 273)
        Me.LeadSourcesComboBox.Name = "LeadSourcesComboBox"
        Me.LeadSourcesComboBox.NullValueText = Nothing
        Me.LeadSourcesComboBox.Size = New System.Drawing.Size(242, 21)
        Me.LeadSourcesComboBox.TabIndex = 31
        Me.LeadSourcesComboBox.TabStop = False
        '
        'Label12
        '
        Me.Label12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(41, 297)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(31, 27)
        Me.Label12.TabIndex = 32
        Me.Label12.Text = "Lead"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LeadBox
        '
        Me.LeadBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.LeadBox, 3)
        Me.LeadBox.Location = New System.Drawing.Point(78, 300)
        Me.LeadBox.Name = "LeadBox"
        Me.LeadBox.Size = New System.Drawing.Size(242, 21)
        Me.LeadBox.TabIndex = 33
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(18, 324)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 27)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Campaign"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label9.Visible = False
        '
        'cmbCampaign
        '
        Me.cmbCampaign.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmbCampaign, 3)
        Me.cmbCampaign.Location = New System.Drawing.Point(78, 327)
        Me.cmbCampaign.Name = "cmbCampaign"
        Me.cmbCampaign.NullValueText = Nothing
        Me.cmbCampaign.Size = New System.Drawing.Size(242, 21)
        Me.cmbCampaign.TabIndex = 35
        Me.cmbCampaign.TabStop = False
        Me.cmbCampaign.Visible = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(42, 356)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "Note"
        '
        'txtNote
        '
        Me.txtNote.AcceptsReturn = True
        Me.txtNote.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtNote, 8)
        Me.txtNote.Location = New System.Drawing.Point(78, 354)
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.TableLayoutPanel1.SetRowSpan(Me.txtNote, 2)
        Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtNote.Size = New System.Drawing.Size(575, 190)
        Me.txtNote.TabIndex = 37
        '
        'QuotationDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MinimumSize = New System.Drawing.Size(525, 436)
        Me.Name = "QuotationDataControl"
        Me.Size = New System.Drawing.Size(656, 547)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.gbShip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbShip.ResumeLayout(False)
        Me.gbShip.PerformLayout()
        CType(Me.gbBill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBill.ResumeLayout(False)
        Me.gbBill.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents gbBill As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents txtQuoteNumber As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cmbAccount As WellaBex.Application.AccountsComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents gbShip As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents cmbStatus As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents caendarlExpDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents txtTaxRate As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txtSH As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents cmbContact As WellaBex.Application.ContactsComboBox
    Friend WithEvents cmbTerm As WellaBex.Application.TermsComboBox
    Friend WithEvents calendarEnteredDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents txtTax As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txtSubTotal As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txtTotal As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txtNote As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BtAddress As WellaBex.Application.AddressBoxGeneric
    Friend WithEvents StAddress As WellaBex.Application.AddressBoxGeneric
    Friend WithEvents cmbSelectBillAddressType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSelectShipAddressType As System.Windows.Forms.ComboBox
    Friend WithEvents cmdChangeBillAddress As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdChangeShipAddress As System.Windows.Forms.LinkLabel
    Friend WithEvents chkHasShipTo As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents cmbOwner As WellaBex.Application.AssignedToComboBox
    Friend WithEvents LeadBox As WellaBex.Application.LeadBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LeadSourcesComboBox As WellaBex.Application.LeadSourcesComboBox
    Friend WithEvents txtCost As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbCampaign As WellaBex.Application.CampaignComboBox

End Class
