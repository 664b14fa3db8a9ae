<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountDataTabsControl
    Inherits DataTabsControl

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
        Me.contactsTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.ContactsDataTabPageControl1 = New ContactsDataTabPageControl
        Me.brunchesTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.BranchesDataTabPageControl1 = New BranchesDataTabPageControl
        Me.subsTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.AccountSubsDataTabPageControl1 = New AccountSubsDataTabPageControl
        Me.opportunitiesTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.OpportunitiesDataTabPageControl1 = New AccountOpportunitiesDataTabPageControl
        Me.optionalFieldsTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.OptionDataTabPageControl1 = New OptionDataTabPageControl
        Me.activitiesTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.ActivitiesDataTabPageControl1 = New AccountActivitiesDataTabPageControl
        Me.notesTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.NotesDataTabPageControl1 = New NotesDataTabPageControl
        Me.quotationsTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.QuotationsDataTabPageControl1 = New AccountQuotationsDataTabPageControl
        Me.attachmentsTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.AttachmentsDataTabPageControl1 = New AttachmentsDataTabPageControl
        Me.relationshipsTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.salesTabPage = New Janus.Windows.UI.Tab.UITabPage
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contentTabs.SuspendLayout()
        Me.contactsTabPage.SuspendLayout()
        Me.brunchesTabPage.SuspendLayout()
        Me.subsTabPage.SuspendLayout()
        Me.opportunitiesTabPage.SuspendLayout()
        Me.optionalFieldsTabPage.SuspendLayout()
        Me.activitiesTabPage.SuspendLayout()
        Me.notesTabPage.SuspendLayout()
        Me.quotationsTabPage.SuspendLayout()
        Me.attachmentsTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'contentTabs
        '
        Me.contentTabs.SettingsKey = "accountDataTabsControl"
        Me.contentTabs.Size = New System.Drawing.Size(275, 183)
        Me.contentTabs.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.contactsTabPage, Me.opportunitiesTabPage, Me.quotationsTabPage, Me.salesTabPage, Me.brunchesTabPage, Me.subsTabPage, Me.optionalFieldsTabPage, Me.activitiesTabPage, Me.notesTabPage, Me.attachmentsTabPage, Me.relationshipsTabPage})
        '
        'contactsTabPage
        '
        Me.contactsTabPage.Controls.Add(Me.ContactsDataTabPageControl1)
        Me.contactsTabPage.Key = "contactsTabPage"
        Me.contactsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.contactsTabPage.Name = "contactsTabPage"
        Me.contactsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.contactsTabPage.Size = New System.Drawing.Size(273, 161)
        Me.contactsTabPage.TabStop = True
        Me.contactsTabPage.Text = "Contacts"
        '
        'ContactsDataTabPageControl1
        '
        Me.ContactsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.ContactsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContactsDataTabPageControl1.Enabled = False
        Me.ContactsDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.ContactsDataTabPageControl1.Name = "ContactsDataTabPageControl1"
        Me.ContactsDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.ContactsDataTabPageControl1.TabIndex = 0
        '
        'brunchesTabPage
        '
        Me.brunchesTabPage.Controls.Add(Me.BranchesDataTabPageControl1)
        Me.brunchesTabPage.Key = "brunchesTabPage"
        Me.brunchesTabPage.Location = New System.Drawing.Point(1, 21)
        Me.brunchesTabPage.Name = "brunchesTabPage"
        Me.brunchesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.brunchesTabPage.Size = New System.Drawing.Size(273, 161)
        Me.brunchesTabPage.TabStop = True
        Me.brunchesTabPage.Text = "Sites"
        '
        'BranchesDataTabPageControl1
        '
        Me.BranchesDataTabPageControl1.AccountName = ""
        Me.BranchesDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.BranchesDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BranchesDataTabPageControl1.Enabled = False
        Me.BranchesDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.BranchesDataTabPageControl1.Name = "BranchesDataTabPageControl1"
        Me.BranchesDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.BranchesDataTabPageControl1.TabIndex = 0
        '
        'subsTabPage
        '
        Me.subsTabPage.Controls.Add(Me.AccountSubsDataTabPageControl1)
        Me.subsTabPage.Key = "subsTabPage"
        Me.subsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.subsTabPage.Name = "subsTabPage"
        Me.subsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.subsTabPage.Size = New System.Drawing.Size(273, 161)
        Me.subsTabPage.TabStop = True
        Me.subsTabPage.Text = "Subs"
        '
        'AccountSubsDataTabPageControl1
        '
        Me.AccountSubsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.AccountSubsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AccountSubsDataTabPageControl1.Enabled = False
        Me.AccountSubsDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.AccountSubsDataTabPageControl1.Name = "AccountSubsDataTabPageControl1"
        Me.AccountSubsDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.AccountSubsDataTabPageControl1.TabIndex = 0
        '
        'opportunitiesTabPage
        '
        Me.opportunitiesTabPage.Controls.Add(Me.OpportunitiesDataTabPageControl1)
        Me.opportunitiesTabPage.Key = "opportunitiesTabPage"
        Me.opportunitiesTabPage.Location = New System.Drawing.Point(1, 21)
        Me.opportunitiesTabPage.Name = "opportunitiesTabPage"
        Me.opportunitiesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.opportunitiesTabPage.Size = New System.Drawing.Size(273, 161)
        Me.opportunitiesTabPage.TabStop = True
        Me.opportunitiesTabPage.Text = "Opportunities"
        '
        'OpportunitiesDataTabPageControl1
        '
        Me.OpportunitiesDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.OpportunitiesDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpportunitiesDataTabPageControl1.Enabled = False
        Me.OpportunitiesDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.OpportunitiesDataTabPageControl1.Name = "OpportunitiesDataTabPageControl1"
        Me.OpportunitiesDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.OpportunitiesDataTabPageControl1.TabIndex = 0
        '
        'optionalFieldsTabPage
        '
        Me.optionalFieldsTabPage.Controls.Add(Me.OptionDataTabPageControl1)
        Me.optionalFieldsTabPage.Key = "optionalFieldsTabPage"
        Me.optionalFieldsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.optionalFieldsTabPage.Name = "optionalFieldsTabPage"
        Me.optionalFieldsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.optionalFieldsTabPage.Size = New System.Drawing.Size(273, 161)
        Me.optionalFieldsTabPage.TabStop = True
        Me.optionalFieldsTabPage.Text = "More Details"
        '
        'OptionDataTabPageControl1
        '
        Me.OptionDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.OptionDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OptionDataTabPageControl1.Enabled = False
        Me.OptionDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.OptionDataTabPageControl1.Name = "OptionDataTabPageControl1"
        Me.OptionDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.OptionDataTabPageControl1.TabIndex = 0
        '
        'activitiesTabPage
        '
        Me.activitiesTabPage.Controls.Add(Me.ActivitiesDataTabPageControl1)
        Me.activitiesTabPage.Key = "activitiesTabPage"
        Me.activitiesTabPage.Location = New System.Drawing.Point(1, 21)
        Me.activitiesTabPage.Name = "activitiesTabPage"
        Me.activitiesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.activitiesTabPage.Size = New System.Drawing.Size(273, 161)
        Me.activitiesTabPage.TabStop = True
        Me.activitiesTabPage.Text = "Activities"
        '
        'ActivitiesDataTabPageControl1
        '
        Me.ActivitiesDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.ActivitiesDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActivitiesDataTabPageControl1.Enabled = False
        Me.ActivitiesDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.ActivitiesDataTabPageControl1.Name = "ActivitiesDataTabPageControl1"
        Me.ActivitiesDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.ActivitiesDataTabPageControl1.TabIndex = 0
        '
        'notesTabPage
        '
        Me.notesTabPage.Controls.Add(Me.NotesDataTabPageControl1)
        Me.notesTabPage.Key = "notesTabPage"
        Me.notesTabPage.Location = New System.Drawing.Point(1, 21)
        Me.notesTabPage.Name = "notesTabPage"
        Me.notesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.notesTabPage.Size = New System.Drawing.Size(273, 161)
        Me.notesTabPage.TabStop = True
        Me.notesTabPage.Text = "Notes"
        '
        'NotesDataTabPageControl1
        '
        Me.NotesDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.NotesDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NotesDataTabPageControl1.Enabled = False
        Me.NotesDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.NotesDataTabPageControl1.Name = "NotesDataTabPageControl1"
        Me.NotesDataTabPageControl1.NoteType = WellaBex.Application.NoteType.AccountNote
        Me.NotesDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.NotesDataTabPageControl1.TabIndex = 0
        '
        'quotationsTabPage
        '
        Me.quotationsTabPage.Controls.Add(Me.QuotationsDataTabPageControl1)
        Me.quotationsTabPage.Key = "quotationsTabPage"
        Me.quotationsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.quotationsTabPage.Name = "quotationsTabPage"
        Me.quotationsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.quotationsTabPage.Size = New System.Drawing.Size(273, 161)
        Me.quotationsTabPage.TabStop = True
        Me.quotationsTabPage.Text = "Quotations"
        '
        'QuotationsDataTabPageControl1
        '
        Me.QuotationsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.QuotationsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QuotationsDataTabPageControl1.Enabled = False
        Me.QuotationsDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.QuotationsDataTabPageControl1.Name = "QuotationsDataTabPageControl1"
        Me.QuotationsDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.QuotationsDataTabPageControl1.TabIndex = 0
        '
        'attachmentsTabPage
        '
        Me.attachmentsTabPage.Controls.Add(Me.AttachmentsDataTabPageControl1)
        Me.attachmentsTabPage.Key = "attachmentsTabPage"
        Me.attachmentsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.attachmentsTabPage.Name = "attachmentsTabPage"
        Me.attachmentsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.attachmentsTabPage.Size = New System.Drawing.Size(273, 161)
        Me.attachmentsTabPage.TabStop = True
        Me.attachmentsTabPage.Text = "Attachments"
        '
        'AttachmentsDataTabPageControl1
        '
        Me.AttachmentsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.AttachmentsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttachmentsDataTabPageControl1.Enabled = False
        Me.AttachmentsDataTabPageControl1.ItemType = WellaBex.BusinessLayer.AttachmentType.Account
        Me.AttachmentsDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.AttachmentsDataTabPageControl1.Name = "AttachmentsDataTabPageControl1"
        Me.AttachmentsDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.AttachmentsDataTabPageControl1.TabIndex = 0
        '
        'relationshipsTabPage
        '
        Me.relationshipsTabPage.Key = "relationshipsTabPage"
        Me.relationshipsTabPage.Location = New System.Drawing.Point(0, 0)
        Me.relationshipsTabPage.Name = "relationshipsTabPage"
        Me.relationshipsTabPage.Size = New System.Drawing.Size(0, 0)
        Me.relationshipsTabPage.TabStop = True
        Me.relationshipsTabPage.Text = "Relationships"
        '
        'salesTabPage
        '
        Me.salesTabPage.Key = "salesTabPage"
        Me.salesTabPage.Location = New System.Drawing.Point(0, 0)
        Me.salesTabPage.Name = "salesTabPage"
        Me.salesTabPage.Size = New System.Drawing.Size(0, 0)
        Me.salesTabPage.TabStop = True
        Me.salesTabPage.Text = "Sales"
        '
        'AccountDataTabsControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "AccountDataTabsControl"
        Me.Size = New System.Drawing.Size(281, 189)
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contentTabs.ResumeLayout(False)
        Me.contactsTabPage.ResumeLayout(False)
        Me.brunchesTabPage.ResumeLayout(False)
        Me.subsTabPage.ResumeLayout(False)
        Me.opportunitiesTabPage.ResumeLayout(False)
        Me.optionalFieldsTabPage.ResumeLayout(False)
        Me.activitiesTabPage.ResumeLayout(False)
        Me.notesTabPage.ResumeLayout(False)
        Me.quotationsTabPage.ResumeLayout(False)
        Me.attachmentsTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents contactsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents brunchesTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents subsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents AccountSubsDataTabPageControl1 As WellaBex.Application.AccountSubsDataTabPageControl
    Friend WithEvents opportunitiesTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents optionalFieldsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents OptionDataTabPageControl1 As WellaBex.Application.OptionDataTabPageControl
    Friend WithEvents activitiesTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents notesTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents NotesDataTabPageControl1 As WellaBex.Application.NotesDataTabPageControl
    Friend WithEvents BranchesDataTabPageControl1 As WellaBex.Application.BranchesDataTabPageControl
    Friend WithEvents ContactsDataTabPageControl1 As WellaBex.Application.ContactsDataTabPageControl
    Friend WithEvents OpportunitiesDataTabPageControl1 As WellaBex.Application.AccountOpportunitiesDataTabPageControl
    Friend WithEvents ActivitiesDataTabPageControl1 As WellaBex.Application.AccountActivitiesDataTabPageControl
    Friend WithEvents quotationsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents QuotationsDataTabPageControl1 As WellaBex.Application.AccountQuotationsDataTabPageControl
    Friend WithEvents attachmentsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents AttachmentsDataTabPageControl1 As WellaBex.Application.AttachmentsDataTabPageControl
    Friend WithEvents relationshipsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents salesTabPage As Janus.Windows.UI.Tab.UITabPage

End Class
