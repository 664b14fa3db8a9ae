<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogActivityDataForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LogActivityDataForm))
        Me.buttonFrame = New Janus.Windows.EditControls.UIGroupBox()
        Me.cmbNewContactAccount = New WellaBex.Application.AccountsComboBox()
        Me.dtcCompletedDate = New WellaBex.Application.DateTimeControl()
        Me.cmbActivity = New WellaBex.Application.ActivityTypeComboBox()
        Me.chkCreateNewContact = New Janus.Windows.EditControls.UICheckBox()
        Me.cmbCategoryID1 = New WellaBex.Application.NamedObjectsComboBox()
        Me.lblCategory1 = New System.Windows.Forms.Label()
        Me.cmbCategoryID2 = New WellaBex.Application.NamedObjectsComboBox()
        Me.lblCategory2 = New System.Windows.Forms.Label()
        Me.lnkParentName = New System.Windows.Forms.Label()
        Me.lblAppCreated = New System.Windows.Forms.Label()
        Me.SplitWithAttachments = New System.Windows.Forms.SplitContainer()
        Me.txtNote = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.AttachmentsDataTabPageControl1 = New WellaBex.Application.AttachmentsDataTabPageControl()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtNewContactName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtRegarding = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblNewContactAccount = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblContact = New System.Windows.Forms.Label()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.btnOK = New Janus.Windows.EditControls.UIButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbContact = New WellaBex.Application.ContactsComboBox()
        Me.errorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.buttonFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.buttonFrame.SuspendLayout()
        CType(Me.SplitWithAttachments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitWithAttachments.Panel1.SuspendLayout()
        Me.SplitWithAttachments.Panel2.SuspendLayout()
        Me.SplitWithAttachments.SuspendLayout()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonFrame
        '
        Me.buttonFrame.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.PanelInherit
        Me.buttonFrame.Controls.Add(Me.cmbNewContactAccount)
        Me.buttonFrame.Controls.Add(Me.dtcCompletedDate)
        Me.buttonFrame.Controls.Add(Me.cmbActivity)
        Me.buttonFrame.Controls.Add(Me.chkCreateNewContact)
        Me.buttonFrame.Controls.Add(Me.cmbCategoryID1)
        Me.buttonFrame.Controls.Add(Me.lblCategory1)
        Me.buttonFrame.Controls.Add(Me.cmbCategoryID2)
        Me.buttonFrame.Controls.Add(Me.lblCategory2)
        Me.buttonFrame.Controls.Add(Me.lnkParentName)
        Me.buttonFrame.Controls.Add(Me.lblAppCreated)
        Me.buttonFrame.Controls.Add(Me.SplitWithAttachments)
        Me.buttonFrame.Controls.Add(Me.Label3)
        Me.buttonFrame.Controls.Add(Me.txtNewContactName)
        Me.buttonFrame.Controls.Add(Me.txtRegarding)
        Me.buttonFrame.Controls.Add(Me.lblNewContactAccount)
        Me.buttonFrame.Controls.Add(Me.Label5)
        Me.buttonFrame.Controls.Add(Me.lblContact)
        Me.buttonFrame.Controls.Add(Me.btnCancel)
        Me.buttonFrame.Controls.Add(Me.btnOK)
        Me.buttonFrame.Controls.Add(Me.Label1)
        Me.buttonFrame.Controls.Add(Me.cmbContact)
        Me.buttonFrame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.buttonFrame.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.buttonFrame.Location = New System.Drawing.Point(0, 0)
        Me.buttonFrame.MinimumSize = New System.Drawing.Size(346, 287)
        Me.buttonFrame.Name = "buttonFrame"
        Me.buttonFrame.Size = New System.Drawing.Size(377, 515)
        Me.buttonFrame.TabIndex = 0
        Me.buttonFrame.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'cmbNewContactAccount
        '
        Me.cmbNewContactAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbNewContactAccount.Enabled = False
        Me.cmbNewContactAccount.Location = New System.Drawing.Point(175, 95)
        Me.cmbNewContactAccount.Name = "cmbNewContactAccount"
        Me.cmbNewContactAccount.NullValueText = Nothing
        Me.cmbNewContactAccount.Size = New System.Drawing.Size(190, 20)
        Me.cmbNewContactAccount.Sorted = True
        Me.cmbNewContactAccount.TabIndex = 6
        Me.cmbNewContactAccount.TabStop = False
        Me.cmbNewContactAccount.Visible = False
        '
        'dtcCompletedDate
        '
        Me.dtcCompletedDate.BackColor = System.Drawing.Color.Transparent
        Me.dtcCompletedDate.Location = New System.Drawing.Point(86, 203)
        Me.dtcCompletedDate.Name = "dtcCompletedDate"
        Me.dtcCompletedDate.Size = New System.Drawing.Size(199, 20)
        Me.dtcCompletedDate.TabIndex = 14
        Me.dtcCompletedDate.Value = New Date(2015, 2, 26, 16, 17, 13, 750)
        '
        'cmbActivity
        '
        Me.cmbActivity.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbActivity.Location = New System.Drawing.Point(86, 3)
        Me.cmbActivity.Name = "cmbActivity"
        Me.cmbActivity.Size = New System.Drawing.Size(279, 20)
        Me.cmbActivity.TabIndex = 0
        Me.cmbActivity.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkCreateNewContact
        '
        Me.chkCreateNewContact.BackColor = System.Drawing.Color.Transparent
        Me.chkCreateNewContact.Location = New System.Drawing.Point(86, 68)
        Me.chkCreateNewContact.Name = "chkCreateNewContact"
        Me.chkCreateNewContact.Size = New System.Drawing.Size(83, 20)
        Me.chkCreateNewContact.TabIndex = 3
        Me.chkCreateNewContact.Text = "Create new:"
        Me.chkCreateNewContact.Visible = False
        Me.chkCreateNewContact.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmbCategoryID1
        '
        Me.cmbCategoryID1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCategoryID1.Location = New System.Drawing.Point(86, 147)
        Me.cmbCategoryID1.Name = "cmbCategoryID1"
        Me.cmbCategoryID1.NullValueText = Nothing
        Me.cmbCategoryID1.Size = New System.Drawing.Size(279, 23)
        Me.cmbCategoryID1.TabIndex = 10
        Me.cmbCategoryID1.TabStop = False
        Me.cmbCategoryID1.Visible = False
        '
        'lblCategory1
        '
        Me.lblCategory1.BackColor = System.Drawing.Color.Transparent
        Me.lblCategory1.Location = New System.Drawing.Point(-15, 137)
        Me.lblCategory1.Name = "lblCategory1"
        Me.lblCategory1.Size = New System.Drawing.Size(92, 13)
        Me.lblCategory1.TabIndex = 9
        Me.lblCategory1.Text = "Category"
        Me.lblCategory1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCategory1.Visible = False
        '
        'cmbCategoryID2
        '
        Me.cmbCategoryID2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCategoryID2.Location = New System.Drawing.Point(86, 174)
        Me.cmbCategoryID2.Name = "cmbCategoryID2"
        Me.cmbCategoryID2.NullValueText = Nothing
        Me.cmbCategoryID2.Size = New System.Drawing.Size(279, 23)
        Me.cmbCategoryID2.TabIndex = 12
        Me.cmbCategoryID2.TabStop = False
        Me.cmbCategoryID2.Visible = False
        '
        'lblCategory2
        '
        Me.lblCategory2.BackColor = System.Drawing.Color.Transparent
        Me.lblCategory2.Location = New System.Drawing.Point(-15, 164)
        Me.lblCategory2.Name = "lblCategory2"
        Me.lblCategory2.Size = New System.Drawing.Size(92, 13)
        Me.lblCategory2.TabIndex = 11
        Me.lblCategory2.Text = "Category"
        Me.lblCategory2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCategory2.Visible = False
        '
        'lnkParentName
        '
        Me.lnkParentName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkParentName.AutoSize = True
        Me.lnkParentName.BackColor = System.Drawing.Color.Transparent
        Me.lnkParentName.Location = New System.Drawing.Point(42, 53)
        Me.lnkParentName.Name = "lnkParentName"
        Me.lnkParentName.Size = New System.Drawing.Size(38, 13)
        Me.lnkParentName.TabIndex = 15
        Me.lnkParentName.Text = "Lead ''"
        Me.lnkParentName.Visible = False
        '
        'lblAppCreated
        '
        Me.lblAppCreated.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAppCreated.AutoSize = True
        Me.lblAppCreated.BackColor = System.Drawing.Color.Transparent
        Me.lblAppCreated.Location = New System.Drawing.Point(15, 491)
        Me.lblAppCreated.Name = "lblAppCreated"
        Me.lblAppCreated.Size = New System.Drawing.Size(119, 13)
        Me.lblAppCreated.TabIndex = 15
        Me.lblAppCreated.Text = "Created on: {0:d} by {1}"
        Me.lblAppCreated.Visible = False
        '
        'SplitWithAttachments
        '
        Me.SplitWithAttachments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitWithAttachments.BackColor = System.Drawing.Color.Transparent
        Me.SplitWithAttachments.Location = New System.Drawing.Point(15, 234)
        Me.SplitWithAttachments.Name = "SplitWithAttachments"
        Me.SplitWithAttachments.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitWithAttachments.Panel1
        '
        Me.SplitWithAttachments.Panel1.Controls.Add(Me.txtNote)
        Me.SplitWithAttachments.Panel1.Controls.Add(Me.Label2)
        '
        'SplitWithAttachments.Panel2
        '
        Me.SplitWithAttachments.Panel2.Controls.Add(Me.AttachmentsDataTabPageControl1)
        Me.SplitWithAttachments.Panel2.Controls.Add(Me.Label6)
        Me.SplitWithAttachments.Size = New System.Drawing.Size(350, 248)
        Me.SplitWithAttachments.SplitterDistance = 138
        Me.SplitWithAttachments.TabIndex = 13
        '
        'txtNote
        '
        Me.txtNote.AcceptsReturn = True
        Me.txtNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNote.Location = New System.Drawing.Point(0, 13)
        Me.txtNote.MaxLength = 500000
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtNote.Size = New System.Drawing.Size(350, 125)
        Me.txtNote.TabIndex = 0
        Me.txtNote.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Note"
        '
        'AttachmentsDataTabPageControl1
        '
        Me.AttachmentsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.AttachmentsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttachmentsDataTabPageControl1.Enabled = False
        Me.AttachmentsDataTabPageControl1.ItemType = WellaBex.BusinessLayer.AttachmentType.VariousObject
        Me.AttachmentsDataTabPageControl1.Location = New System.Drawing.Point(0, 13)
        Me.AttachmentsDataTabPageControl1.Name = "AttachmentsDataTabPageControl1"
        Me.AttachmentsDataTabPageControl1.Size = New System.Drawing.Size(350, 93)
        Me.AttachmentsDataTabPageControl1.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Attachments"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(-3, 191)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Completed Date"
        '
        'txtNewContactName
        '
        Me.txtNewContactName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNewContactName.BackColor = System.Drawing.SystemColors.Control
        Me.txtNewContactName.Location = New System.Drawing.Point(175, 68)
        Me.txtNewContactName.MaxLength = 128
        Me.txtNewContactName.Name = "txtNewContactName"
        Me.txtNewContactName.ReadOnly = True
        Me.txtNewContactName.Size = New System.Drawing.Size(190, 20)
        Me.txtNewContactName.TabIndex = 4
        Me.txtNewContactName.Visible = False
        Me.txtNewContactName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtRegarding
        '
        Me.txtRegarding.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRegarding.Location = New System.Drawing.Point(86, 121)
        Me.txtRegarding.MaxLength = 128
        Me.txtRegarding.Name = "txtRegarding"
        Me.txtRegarding.Size = New System.Drawing.Size(279, 20)
        Me.txtRegarding.TabIndex = 8
        Me.txtRegarding.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblNewContactAccount
        '
        Me.lblNewContactAccount.AutoSize = True
        Me.lblNewContactAccount.BackColor = System.Drawing.Color.Transparent
        Me.lblNewContactAccount.Enabled = False
        Me.lblNewContactAccount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblNewContactAccount.Location = New System.Drawing.Point(91, 98)
        Me.lblNewContactAccount.Name = "lblNewContactAccount"
        Me.lblNewContactAccount.Size = New System.Drawing.Size(67, 13)
        Me.lblNewContactAccount.TabIndex = 5
        Me.lblNewContactAccount.Text = "For account:"
        Me.lblNewContactAccount.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(24, 110)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Regarding"
        '
        'lblContact
        '
        Me.lblContact.AutoSize = True
        Me.lblContact.BackColor = System.Drawing.Color.Transparent
        Me.lblContact.Location = New System.Drawing.Point(36, 31)
        Me.lblContact.Name = "lblContact"
        Me.lblContact.Size = New System.Drawing.Size(44, 13)
        Me.lblContact.TabIndex = 1
        Me.lblContact.Text = "Contact"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(285, 491)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(199, 491)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 16
        Me.btnOK.Text = "OK"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Activity Type"
        '
        'cmbContact
        '
        Me.cmbContact.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbContact.Location = New System.Drawing.Point(86, 27)
        Me.cmbContact.Name = "cmbContact"
        Me.cmbContact.NullValueText = Nothing
        Me.cmbContact.Size = New System.Drawing.Size(279, 20)
        Me.cmbContact.Sorted = True
        Me.cmbContact.TabIndex = 2
        Me.cmbContact.TabStop = False
        '
        'errorProvider
        '
        Me.errorProvider.ContainerControl = Me
        '
        'LogActivityDataForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(377, 515)
        Me.Controls.Add(Me.buttonFrame)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LogActivityDataForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Log Activity"
        CType(Me.buttonFrame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.buttonFrame.ResumeLayout(False)
        Me.buttonFrame.PerformLayout()
        Me.SplitWithAttachments.Panel1.ResumeLayout(False)
        Me.SplitWithAttachments.Panel1.PerformLayout()
        Me.SplitWithAttachments.Panel2.ResumeLayout(False)
        Me.SplitWithAttachments.Panel2.PerformLayout()
        CType(Me.SplitWithAttachments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitWithAttachments.ResumeLayout(False)
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents buttonFrame As Janus.Windows.EditControls.UIGroupBox
    Private WithEvents btnOK As Janus.Windows.EditControls.UIButton
    Private WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Private WithEvents errorProvider As System.Windows.Forms.ErrorProvider
    Private WithEvents txtRegarding As Janus.Windows.GridEX.EditControls.EditBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents lblContact As System.Windows.Forms.Label
    Private WithEvents cmbContact As WellaBex.Application.ContactsComboBox
    Private WithEvents txtNote As Janus.Windows.GridEX.EditControls.EditBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents cmbActivity As WellaBex.Application.ActivityTypeComboBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents dtcCompletedDate As WellaBex.Application.DateTimeControl
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents SplitWithAttachments As System.Windows.Forms.SplitContainer
    Private WithEvents AttachmentsDataTabPageControl1 As WellaBex.Application.AttachmentsDataTabPageControl
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents lblAppCreated As System.Windows.Forms.Label
    Private WithEvents cmbCategoryID1 As WellaBex.Application.NamedObjectsComboBox
    Private WithEvents lblCategory1 As System.Windows.Forms.Label
    Private WithEvents cmbCategoryID2 As WellaBex.Application.NamedObjectsComboBox
    Private WithEvents lblCategory2 As System.Windows.Forms.Label
    Private WithEvents chkCreateNewContact As Janus.Windows.EditControls.UICheckBox
    Private WithEvents txtNewContactName As Janus.Windows.GridEX.EditControls.EditBox
    Private WithEvents cmbNewContactAccount As WellaBex.Application.AccountsComboBox
    Private WithEvents lblNewContactAccount As System.Windows.Forms.Label
    Private WithEvents lnkParentName As System.Windows.Forms.Label
End Class
