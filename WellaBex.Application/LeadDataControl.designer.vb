<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LeadDataControl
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
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cmbOwner = New WellaBex.Application.AssignedToComboBox
        Me.lblOwner = New System.Windows.Forms.Label
        Me.cmbLeadSourceID = New WellaBex.Application.NamedObjectsComboBox
        Me.cmbLeadQualityID = New WellaBex.Application.NamedObjectsComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblContactType2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbLeadStatusID = New WellaBex.Application.ValueComboBox
        Me.cmbLeadStageID = New WellaBex.Application.NamedObjectsComboBox
        Me.txtFax = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtCompanyName = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtWebsite = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lnkContactName = New System.Windows.Forms.LinkLabel
        Me.txtContact = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lblContactType1 = New System.Windows.Forms.Label
        Me.lblFax = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtTitle = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtMobile = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtSalutation = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lblMobile = New System.Windows.Forms.Label
        Me.lblEmail = New System.Windows.Forms.LinkLabel
        Me.txtEmail = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lblPhone = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.TableLayoutPanelPhone = New System.Windows.Forms.TableLayoutPanel
        Me.lblPhoneExt = New System.Windows.Forms.Label
        Me.txtPhone = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtPhoneExt = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlAdvanced = New System.Windows.Forms.Panel
        Me.lblAssignedValue = New System.Windows.Forms.Label
        Me.lblAssignedCaption = New System.Windows.Forms.Label
        Me.lnkMarkAssigned = New System.Windows.Forms.LinkLabel
        Me.lnkMarkClosed = New System.Windows.Forms.LinkLabel
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtNotes = New Janus.Windows.GridEX.EditControls.EditBox
        Me.pnlAddressParent = New System.Windows.Forms.Panel
        Me.AddressBox1 = New WellaBex.Application.AddressBoxGeneric
        Me.cmbPreferredContactMode = New WellaBex.Application.ValueComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.lnkCreateContact = New System.Windows.Forms.LinkLabel
        Me.lnkOpenContact = New System.Windows.Forms.LinkLabel
        Me.txtBoundContactName = New Janus.Windows.GridEX.EditControls.EditBox
        Me.cmbCampaign = New WellaBex.Application.ValueComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lnkCopyText = New System.Windows.Forms.LinkLabel
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.lblCreationLabel = New System.Windows.Forms.Label
        Me.lblCreationValue = New System.Windows.Forms.Label
        Me.lblLastEdit = New System.Windows.Forms.Label
        Me.lblLastEditValue = New System.Windows.Forms.Label
        Me.lblClosedLabel = New System.Windows.Forms.Label
        Me.lblClosedValue = New System.Windows.Forms.Label
        Me.Panel3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TableLayoutPanelPhone.SuspendLayout()
        Me.pnlAdvanced.SuspendLayout()
        Me.pnlAddressParent.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(661, 364)
        Me.Panel3.TabIndex = 41
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmbOwner, 3, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.lblOwner, 2, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbLeadSourceID, 3, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbLeadQualityID, 3, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 2, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblContactType2, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbLeadStatusID, 3, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbLeadStageID, 3, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtFax, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtCompanyName, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtWebsite, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lnkContactName, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtContact, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblContactType1, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.lblFax, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTitle, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtMobile, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSalutation, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblMobile, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.lblEmail, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtEmail, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPhone, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlAdvanced, 2, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.txtNotes, 1, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlAddressParent, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbPreferredContactMode, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.lnkCreateContact, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.lnkOpenContact, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.txtBoundContactName, 1, 10)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 15
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(661, 364)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cmbOwner
        '
        Me.cmbOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOwner.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbOwner.EmptyUserAllowed = True
        Me.cmbOwner.EmptyUserCaption = "(none)"
        Me.cmbOwner.Location = New System.Drawing.Point(420, 242)
        Me.cmbOwner.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbOwner.Name = "cmbOwner"
        Me.cmbOwner.Size = New System.Drawing.Size(241, 20)
        Me.cmbOwner.Sorted = True
        Me.cmbOwner.TabIndex = 36
        Me.cmbOwner.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'lblOwner
        '
        Me.lblOwner.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOwner.BackColor = System.Drawing.Color.Transparent
        Me.lblOwner.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblOwner.Location = New System.Drawing.Point(379, 242)
        Me.lblOwner.Name = "lblOwner"
        Me.lblOwner.Size = New System.Drawing.Size(38, 17)
        Me.lblOwner.TabIndex = 35
        Me.lblOwner.Text = "Owner"
        Me.lblOwner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbLeadSourceID
        '
        Me.cmbLeadSourceID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLeadSourceID.Location = New System.Drawing.Point(420, 198)
        Me.cmbLeadSourceID.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbLeadSourceID.Name = "cmbLeadSourceID"
        Me.cmbLeadSourceID.NullValueText = Nothing
        Me.cmbLeadSourceID.Size = New System.Drawing.Size(241, 20)
        Me.cmbLeadSourceID.TabIndex = 33
        Me.cmbLeadSourceID.TabStop = False
        '
        'cmbLeadQualityID
        '
        Me.cmbLeadQualityID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLeadQualityID.Location = New System.Drawing.Point(420, 176)
        Me.cmbLeadQualityID.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbLeadQualityID.Name = "cmbLeadQualityID"
        Me.cmbLeadQualityID.NullValueAllowed = True
        Me.cmbLeadQualityID.NullValueText = Nothing
        Me.cmbLeadQualityID.Size = New System.Drawing.Size(241, 20)
        Me.cmbLeadQualityID.TabIndex = 31
        Me.cmbLeadQualityID.TabStop = False
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoEllipsis = True
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(336, 198)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 17)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Lead Source"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(16, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 17)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Account"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblContactType2
        '
        Me.lblContactType2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblContactType2.AutoEllipsis = True
        Me.lblContactType2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblContactType2.Location = New System.Drawing.Point(359, 176)
        Me.lblContactType2.Name = "lblContactType2"
        Me.lblContactType2.Size = New System.Drawing.Size(58, 17)
        Me.lblContactType2.TabIndex = 30
        Me.lblContactType2.Text = "Quality"
        Me.lblContactType2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(370, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 17)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Website"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbLeadStatusID
        '
        Me.cmbLeadStatusID.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbLeadStatusID.Location = New System.Drawing.Point(420, 132)
        Me.cmbLeadStatusID.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbLeadStatusID.Name = "cmbLeadStatusID"
        Me.cmbLeadStatusID.NullValueText = Nothing
        Me.cmbLeadStatusID.Size = New System.Drawing.Size(236, 20)
        Me.cmbLeadStatusID.TabIndex = 27
        Me.cmbLeadStatusID.TabStop = False
        '
        'cmbLeadStageID
        '
        Me.cmbLeadStageID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLeadStageID.Location = New System.Drawing.Point(420, 154)
        Me.cmbLeadStageID.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbLeadStageID.Name = "cmbLeadStageID"
        Me.cmbLeadStageID.NullValueText = Nothing
        Me.cmbLeadStageID.Size = New System.Drawing.Size(241, 20)
        Me.cmbLeadStageID.TabIndex = 29
        Me.cmbLeadStageID.TabStop = False
        '
        'txtFax
        '
        Me.txtFax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFax.Location = New System.Drawing.Point(90, 154)
        Me.txtFax.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFax.MaxLength = 32
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(240, 20)
        Me.txtFax.TabIndex = 14
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCompanyName.Location = New System.Drawing.Point(90, 0)
        Me.txtCompanyName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCompanyName.MaxLength = 64
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(240, 20)
        Me.txtCompanyName.TabIndex = 1
        '
        'txtWebsite
        '
        Me.txtWebsite.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWebsite.Location = New System.Drawing.Point(420, 0)
        Me.txtWebsite.Margin = New System.Windows.Forms.Padding(0)
        Me.txtWebsite.MaxLength = 255
        Me.txtWebsite.Name = "txtWebsite"
        Me.txtWebsite.Size = New System.Drawing.Size(241, 20)
        Me.txtWebsite.TabIndex = 23
        '
        'lnkContactName
        '
        Me.lnkContactName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkContactName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkContactName.Location = New System.Drawing.Point(12, 22)
        Me.lnkContactName.Name = "lnkContactName"
        Me.lnkContactName.Size = New System.Drawing.Size(75, 17)
        Me.lnkContactName.TabIndex = 2
        Me.lnkContactName.TabStop = True
        Me.lnkContactName.Text = "Contact Name"
        Me.lnkContactName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtContact
        '
        Me.txtContact.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContact.Location = New System.Drawing.Point(90, 22)
        Me.txtContact.Margin = New System.Windows.Forms.Padding(0)
        Me.txtContact.MaxLength = 96
        Me.txtContact.Name = "txtContact"
        Me.txtContact.Size = New System.Drawing.Size(240, 20)
        Me.txtContact.TabIndex = 3
        '
        'lblContactType1
        '
        Me.lblContactType1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblContactType1.AutoEllipsis = True
        Me.lblContactType1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblContactType1.Location = New System.Drawing.Point(353, 154)
        Me.lblContactType1.Name = "lblContactType1"
        Me.lblContactType1.Size = New System.Drawing.Size(64, 17)
        Me.lblContactType1.TabIndex = 28
        Me.lblContactType1.Text = "Stage"
        Me.lblContactType1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFax
        '
        Me.lblFax.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFax.BackColor = System.Drawing.Color.Transparent
        Me.lblFax.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFax.Location = New System.Drawing.Point(12, 154)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(75, 17)
        Me.lblFax.TabIndex = 13
        Me.lblFax.Text = "Fax"
        Me.lblFax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(16, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Title"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoEllipsis = True
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(353, 132)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(64, 17)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "Status"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Location = New System.Drawing.Point(90, 44)
        Me.txtTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTitle.MaxLength = 64
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(240, 20)
        Me.txtTitle.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(16, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 17)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Salutation"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMobile
        '
        Me.txtMobile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMobile.Location = New System.Drawing.Point(90, 132)
        Me.txtMobile.Margin = New System.Windows.Forms.Padding(0)
        Me.txtMobile.MaxLength = 32
        Me.txtMobile.Name = "txtMobile"
        Me.txtMobile.Size = New System.Drawing.Size(240, 20)
        Me.txtMobile.TabIndex = 12
        '
        'txtSalutation
        '
        Me.txtSalutation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSalutation.Location = New System.Drawing.Point(90, 66)
        Me.txtSalutation.Margin = New System.Windows.Forms.Padding(0)
        Me.txtSalutation.MaxLength = 100
        Me.txtSalutation.Name = "txtSalutation"
        Me.txtSalutation.Size = New System.Drawing.Size(240, 20)
        Me.txtSalutation.TabIndex = 7
        '
        'lblMobile
        '
        Me.lblMobile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMobile.BackColor = System.Drawing.Color.Transparent
        Me.lblMobile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMobile.Location = New System.Drawing.Point(12, 132)
        Me.lblMobile.Name = "lblMobile"
        Me.lblMobile.Size = New System.Drawing.Size(75, 17)
        Me.lblMobile.TabIndex = 11
        Me.lblMobile.Text = "Mobile"
        Me.lblMobile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEmail
        '
        Me.lblEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblEmail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblEmail.Location = New System.Drawing.Point(12, 88)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(75, 17)
        Me.lblEmail.TabIndex = 8
        Me.lblEmail.TabStop = True
        Me.lblEmail.Text = "E-mail"
        Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEmail
        '
        Me.txtEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmail.Location = New System.Drawing.Point(90, 88)
        Me.txtEmail.Margin = New System.Windows.Forms.Padding(0)
        Me.txtEmail.MaxLength = 128
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(240, 20)
        Me.txtEmail.TabIndex = 9
        '
        'lblPhone
        '
        Me.lblPhone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPhone.BackColor = System.Drawing.Color.Transparent
        Me.lblPhone.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPhone.Location = New System.Drawing.Point(12, 110)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(75, 17)
        Me.lblPhone.TabIndex = 10
        Me.lblPhone.Text = "Phone"
        Me.lblPhone.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.TableLayoutPanelPhone)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(90, 110)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(240, 22)
        Me.Panel4.TabIndex = 11
        '
        'TableLayoutPanelPhone
        '
        Me.TableLayoutPanelPhone.ColumnCount = 3
        Me.TableLayoutPanelPhone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelPhone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanelPhone.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanelPhone.Controls.Add(Me.lblPhoneExt, 1, 0)
        Me.TableLayoutPanelPhone.Controls.Add(Me.txtPhone, 0, 0)
        Me.TableLayoutPanelPhone.Controls.Add(Me.txtPhoneExt, 2, 0)
        Me.TableLayoutPanelPhone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelPhone.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelPhone.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelPhone.Name = "TableLayoutPanelPhone"
        Me.TableLayoutPanelPhone.RowCount = 1
        Me.TableLayoutPanelPhone.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelPhone.Size = New System.Drawing.Size(240, 22)
        Me.TableLayoutPanelPhone.TabIndex = 3
        '
        'lblPhoneExt
        '
        Me.lblPhoneExt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPhoneExt.BackColor = System.Drawing.Color.Transparent
        Me.lblPhoneExt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPhoneExt.Location = New System.Drawing.Point(163, 0)
        Me.lblPhoneExt.Name = "lblPhoneExt"
        Me.lblPhoneExt.Size = New System.Drawing.Size(24, 17)
        Me.lblPhoneExt.TabIndex = 1
        Me.lblPhoneExt.Text = "Ext"
        Me.lblPhoneExt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPhone
        '
        Me.txtPhone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPhone.Location = New System.Drawing.Point(0, 0)
        Me.txtPhone.Margin = New System.Windows.Forms.Padding(0)
        Me.txtPhone.MaxLength = 32
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(160, 20)
        Me.txtPhone.TabIndex = 0
        '
        'txtPhoneExt
        '
        Me.txtPhoneExt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPhoneExt.Location = New System.Drawing.Point(190, 0)
        Me.txtPhoneExt.Margin = New System.Windows.Forms.Padding(0)
        Me.txtPhoneExt.MaxLength = 6
        Me.txtPhoneExt.Name = "txtPhoneExt"
        Me.txtPhoneExt.Size = New System.Drawing.Size(50, 20)
        Me.txtPhoneExt.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(366, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Ext"
        '
        'pnlAdvanced
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.pnlAdvanced, 2)
        Me.pnlAdvanced.Controls.Add(Me.lblAssignedValue)
        Me.pnlAdvanced.Controls.Add(Me.lblAssignedCaption)
        Me.pnlAdvanced.Controls.Add(Me.lnkMarkAssigned)
        Me.pnlAdvanced.Controls.Add(Me.lnkMarkClosed)
        Me.pnlAdvanced.Location = New System.Drawing.Point(333, 223)
        Me.pnlAdvanced.Name = "pnlAdvanced"
        Me.pnlAdvanced.Size = New System.Drawing.Size(306, 16)
        Me.pnlAdvanced.TabIndex = 34
        Me.pnlAdvanced.Visible = False
        '
        'lblAssignedValue
        '
        Me.lblAssignedValue.AutoSize = True
        Me.lblAssignedValue.BackColor = System.Drawing.Color.Transparent
        Me.lblAssignedValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblAssignedValue.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAssignedValue.Location = New System.Drawing.Point(68, 4)
        Me.lblAssignedValue.Name = "lblAssignedValue"
        Me.lblAssignedValue.Size = New System.Drawing.Size(125, 13)
        Me.lblAssignedValue.TabIndex = 1
        Me.lblAssignedValue.Text = "12/30/2010 12:55:55 AM"
        '
        'lblAssignedCaption
        '
        Me.lblAssignedCaption.AutoSize = True
        Me.lblAssignedCaption.BackColor = System.Drawing.Color.Transparent
        Me.lblAssignedCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblAssignedCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAssignedCaption.Location = New System.Drawing.Point(15, 2)
        Me.lblAssignedCaption.Name = "lblAssignedCaption"
        Me.lblAssignedCaption.Size = New System.Drawing.Size(53, 13)
        Me.lblAssignedCaption.TabIndex = 0
        Me.lblAssignedCaption.Text = "Assigned:"
        '
        'lnkMarkAssigned
        '
        Me.lnkMarkAssigned.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkMarkAssigned.AutoSize = True
        Me.lnkMarkAssigned.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkMarkAssigned.Location = New System.Drawing.Point(416, 3)
        Me.lnkMarkAssigned.Name = "lnkMarkAssigned"
        Me.lnkMarkAssigned.Size = New System.Drawing.Size(91, 13)
        Me.lnkMarkAssigned.TabIndex = 2
        Me.lnkMarkAssigned.TabStop = True
        Me.lnkMarkAssigned.Text = "Mark as Assigned"
        '
        'lnkMarkClosed
        '
        Me.lnkMarkClosed.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkMarkClosed.AutoSize = True
        Me.lnkMarkClosed.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkMarkClosed.Location = New System.Drawing.Point(416, 33)
        Me.lnkMarkClosed.Name = "lnkMarkClosed"
        Me.lnkMarkClosed.Size = New System.Drawing.Size(80, 13)
        Me.lnkMarkClosed.TabIndex = 3
        Me.lnkMarkClosed.TabStop = True
        Me.lnkMarkClosed.Text = "Mark as Closed"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(12, 264)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 17)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Notes"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNotes
        '
        Me.txtNotes.AcceptsReturn = True
        Me.txtNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtNotes, 3)
        Me.txtNotes.Location = New System.Drawing.Point(93, 267)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.TableLayoutPanel1.SetRowSpan(Me.txtNotes, 3)
        Me.txtNotes.Size = New System.Drawing.Size(565, 94)
        Me.txtNotes.TabIndex = 0
        '
        'pnlAddressParent
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.pnlAddressParent, 2)
        Me.pnlAddressParent.Controls.Add(Me.AddressBox1)
        Me.pnlAddressParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAddressParent.Location = New System.Drawing.Point(330, 22)
        Me.pnlAddressParent.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlAddressParent.Name = "pnlAddressParent"
        Me.TableLayoutPanel1.SetRowSpan(Me.pnlAddressParent, 5)
        Me.pnlAddressParent.Size = New System.Drawing.Size(331, 110)
        Me.pnlAddressParent.TabIndex = 37
        '
        'AddressBox1
        '
        Me.AddressBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddressBox1.CaptionsGap = 5
        Me.AddressBox1.CaptionsWidth = 85
        Me.AddressBox1.ControlMargin = New System.Windows.Forms.Padding(0)
        Me.AddressBox1.Location = New System.Drawing.Point(0, 0)
        Me.AddressBox1.Name = "AddressBox1"
        Me.AddressBox1.Size = New System.Drawing.Size(331, 110)
        Me.AddressBox1.TabIndex = 42
        '
        'cmbPreferredContactMode
        '
        Me.cmbPreferredContactMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPreferredContactMode.Location = New System.Drawing.Point(90, 176)
        Me.cmbPreferredContactMode.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbPreferredContactMode.Name = "cmbPreferredContactMode"
        Me.cmbPreferredContactMode.NullValueAllowed = True
        Me.cmbPreferredContactMode.NullValueText = Nothing
        Me.cmbPreferredContactMode.Size = New System.Drawing.Size(240, 20)
        Me.cmbPreferredContactMode.TabIndex = 18
        Me.cmbPreferredContactMode.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoEllipsis = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(3, 176)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 22)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Contact Mode"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lnkCreateContact
        '
        Me.lnkCreateContact.AutoSize = True
        Me.lnkCreateContact.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkCreateContact.Location = New System.Drawing.Point(93, 198)
        Me.lnkCreateContact.Name = "lnkCreateContact"
        Me.lnkCreateContact.Size = New System.Drawing.Size(44, 13)
        Me.lnkCreateContact.TabIndex = 19
        Me.lnkCreateContact.TabStop = True
        Me.lnkCreateContact.Text = "Convert"
        '
        'lnkOpenContact
        '
        Me.lnkOpenContact.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkOpenContact.AutoSize = True
        Me.lnkOpenContact.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkOpenContact.Location = New System.Drawing.Point(16, 220)
        Me.lnkOpenContact.Name = "lnkOpenContact"
        Me.lnkOpenContact.Size = New System.Drawing.Size(71, 13)
        Me.lnkOpenContact.TabIndex = 20
        Me.lnkOpenContact.TabStop = True
        Me.lnkOpenContact.Text = "Converted to:"
        Me.lnkOpenContact.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBoundContactName
        '
        Me.txtBoundContactName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBoundContactName.Location = New System.Drawing.Point(90, 220)
        Me.txtBoundContactName.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBoundContactName.MaxLength = 32
        Me.txtBoundContactName.Name = "txtBoundContactName"
        Me.txtBoundContactName.ReadOnly = True
        Me.txtBoundContactName.Size = New System.Drawing.Size(240, 20)
        Me.txtBoundContactName.TabIndex = 21
        '
        'cmbCampaign
        '
        Me.cmbCampaign.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCampaign.Location = New System.Drawing.Point(0, 13)
        Me.cmbCampaign.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbCampaign.Name = "cmbCampaign"
        Me.cmbCampaign.NullValueText = Nothing
        Me.cmbCampaign.Size = New System.Drawing.Size(240, 20)
        Me.cmbCampaign.TabIndex = 16
        Me.cmbCampaign.TabStop = False
        Me.cmbCampaign.Visible = False
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoEllipsis = True
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(243, 13)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 17)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "Campaign"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label12.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lnkCopyText)
        Me.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 364)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(661, 32)
        Me.Panel1.TabIndex = 38
        '
        'lnkCopyText
        '
        Me.lnkCopyText.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkCopyText.AutoSize = True
        Me.lnkCopyText.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkCopyText.Location = New System.Drawing.Point(606, 4)
        Me.lnkCopyText.Name = "lnkCopyText"
        Me.lnkCopyText.Size = New System.Drawing.Size(51, 13)
        Me.lnkCopyText.TabIndex = 6
        Me.lnkCopyText.TabStop = True
        Me.lnkCopyText.Text = "Clipboard"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblCreationLabel)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblCreationValue)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblLastEdit)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblLastEditValue)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblClosedLabel)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblClosedValue)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmbCampaign)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label12)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(597, 29)
        Me.FlowLayoutPanel1.TabIndex = 37
        '
        'lblCreationLabel
        '
        Me.lblCreationLabel.AutoSize = True
        Me.lblCreationLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblCreationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblCreationLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCreationLabel.Location = New System.Drawing.Point(3, 0)
        Me.lblCreationLabel.Name = "lblCreationLabel"
        Me.lblCreationLabel.Size = New System.Drawing.Size(49, 13)
        Me.lblCreationLabel.TabIndex = 0
        Me.lblCreationLabel.Text = "Creation:"
        '
        'lblCreationValue
        '
        Me.lblCreationValue.AutoSize = True
        Me.lblCreationValue.BackColor = System.Drawing.Color.Transparent
        Me.lblCreationValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblCreationValue.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCreationValue.Location = New System.Drawing.Point(58, 0)
        Me.lblCreationValue.Name = "lblCreationValue"
        Me.lblCreationValue.Size = New System.Drawing.Size(125, 13)
        Me.lblCreationValue.TabIndex = 1
        Me.lblCreationValue.Text = "12/30/2010 12:55:55 AM"
        '
        'lblLastEdit
        '
        Me.lblLastEdit.AutoSize = True
        Me.lblLastEdit.BackColor = System.Drawing.Color.Transparent
        Me.lblLastEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblLastEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLastEdit.Location = New System.Drawing.Point(189, 0)
        Me.lblLastEdit.Name = "lblLastEdit"
        Me.lblLastEdit.Size = New System.Drawing.Size(51, 13)
        Me.lblLastEdit.TabIndex = 2
        Me.lblLastEdit.Text = "Last Edit:"
        '
        'lblLastEditValue
        '
        Me.lblLastEditValue.AutoSize = True
        Me.lblLastEditValue.BackColor = System.Drawing.Color.Transparent
        Me.lblLastEditValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblLastEditValue.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLastEditValue.Location = New System.Drawing.Point(246, 0)
        Me.lblLastEditValue.Name = "lblLastEditValue"
        Me.lblLastEditValue.Size = New System.Drawing.Size(125, 13)
        Me.lblLastEditValue.TabIndex = 3
        Me.lblLastEditValue.Text = "12/30/2010 12:55:55 AM"
        '
        'lblClosedLabel
        '
        Me.lblClosedLabel.AutoSize = True
        Me.lblClosedLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblClosedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblClosedLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblClosedLabel.Location = New System.Drawing.Point(377, 0)
        Me.lblClosedLabel.Name = "lblClosedLabel"
        Me.lblClosedLabel.Size = New System.Drawing.Size(42, 13)
        Me.lblClosedLabel.TabIndex = 4
        Me.lblClosedLabel.Text = "Closed:"
        '
        'lblClosedValue
        '
        Me.lblClosedValue.AutoSize = True
        Me.lblClosedValue.BackColor = System.Drawing.Color.Transparent
        Me.lblClosedValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.lblClosedValue.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblClosedValue.Location = New System.Drawing.Point(425, 0)
        Me.lblClosedValue.Name = "lblClosedValue"
        Me.lblClosedValue.Size = New System.Drawing.Size(125, 13)
        Me.lblClosedValue.TabIndex = 5
        Me.lblClosedValue.Text = "12/30/2010 12:55:55 AM"
        '
        'LeadDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "LeadDataControl"
        Me.Size = New System.Drawing.Size(661, 396)
        Me.Panel3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.TableLayoutPanelPhone.ResumeLayout(False)
        Me.TableLayoutPanelPhone.PerformLayout()
        Me.pnlAdvanced.ResumeLayout(False)
        Me.pnlAdvanced.PerformLayout()
        Me.pnlAddressParent.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents txtFax As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cmbOwner As WellaBex.Application.AssignedToComboBox
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents txtPhone As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtMobile As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblMobile As System.Windows.Forms.Label
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtContact As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtPhoneExt As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtSalutation As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents txtEmail As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lnkContactName As System.Windows.Forms.LinkLabel
    Friend WithEvents lblContactType2 As System.Windows.Forms.Label
    Friend WithEvents lblContactType1 As System.Windows.Forms.Label
    Friend WithEvents lblCreationValue As System.Windows.Forms.Label
    Friend WithEvents lnkCopyText As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCreationLabel As System.Windows.Forms.Label
    Friend WithEvents lblLastEdit As System.Windows.Forms.Label
    Friend WithEvents lblLastEditValue As System.Windows.Forms.Label
    Friend WithEvents txtCompanyName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtWebsite As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbPreferredContactMode As WellaBex.Application.ValueComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtBoundContactName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lnkCreateContact As System.Windows.Forms.LinkLabel
    Friend WithEvents lblClosedValue As System.Windows.Forms.Label
    Friend WithEvents lblAssignedValue As System.Windows.Forms.Label
    Friend WithEvents cmbLeadQualityID As WellaBex.Application.NamedObjectsComboBox
    Friend WithEvents cmbLeadStageID As WellaBex.Application.NamedObjectsComboBox
    Friend WithEvents lblClosedLabel As System.Windows.Forms.Label
    Friend WithEvents lblAssignedCaption As System.Windows.Forms.Label
    Friend WithEvents cmbLeadSourceID As WellaBex.Application.NamedObjectsComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtNotes As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lnkOpenContact As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbCampaign As WellaBex.Application.ValueComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lnkMarkClosed As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkMarkAssigned As System.Windows.Forms.LinkLabel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbLeadStatusID As WellaBex.Application.ValueComboBox
    Friend WithEvents pnlAdvanced As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents AddressBox1 As WellaBex.Application.AddressBoxGeneric
    Friend WithEvents pnlAddressParent As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanelPhone As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPhoneExt As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
