<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContactDataTabsControl
    Inherits WellaBex.Application.DataTabsControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.attachmentsTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.AttachmentsDataTabPageControl1 = New AttachmentsDataTabPageControl
        Me.optionalFieldsTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.OptionDataTabPageControl1 = New OptionDataTabPageControl
        Me.activitiesTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.ActivitiesDataTabPageControl1 = New ContactHistoryActivitiesDataTabPageControl
        Me.notesTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.NotesDataTabPageControl1 = New NotesDataTabPageControl
        Me.opportunitiesTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.OpportunitiesDataTabPageControl1 = New ContactOpportunitiesDataTabPageControl
        Me.quotationsTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.QuotationsDataTabPageControl1 = New ContactQuotationsDataTabPageControl
        Me.relationshipsTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.salesTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.accountsTabPage = New Janus.Windows.UI.Tab.UITabPage
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contentTabs.SuspendLayout()
        Me.attachmentsTabPage.SuspendLayout()
        Me.optionalFieldsTabPage.SuspendLayout()
        Me.activitiesTabPage.SuspendLayout()
        Me.notesTabPage.SuspendLayout()
        Me.opportunitiesTabPage.SuspendLayout()
        Me.quotationsTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'contentTabs
        '
        Me.contentTabs.SettingsKey = "contactDataTabsControl"
        Me.contentTabs.Size = New System.Drawing.Size(629, 287)
        Me.contentTabs.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.activitiesTabPage, Me.attachmentsTabPage, Me.accountsTabPage, Me.optionalFieldsTabPage, Me.notesTabPage, Me.relationshipsTabPage, Me.opportunitiesTabPage, Me.quotationsTabPage, Me.salesTabPage})
        '
        'attachmentsTabPage
        '
        Me.attachmentsTabPage.Controls.Add(Me.AttachmentsDataTabPageControl1)
        Me.attachmentsTabPage.Key = "attachmentsTabPage"
        Me.attachmentsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.attachmentsTabPage.Name = "attachmentsTabPage"
        Me.attachmentsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.attachmentsTabPage.Size = New System.Drawing.Size(627, 265)
        Me.attachmentsTabPage.TabStop = True
        Me.attachmentsTabPage.Text = "Attachments"
        '
        'AttachmentsDataTabPageControl1
        '
        Me.AttachmentsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.AttachmentsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttachmentsDataTabPageControl1.Enabled = False
        Me.AttachmentsDataTabPageControl1.ItemType = WellaBex.BusinessLayer.AttachmentType.ContactAttachment
        Me.AttachmentsDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.AttachmentsDataTabPageControl1.Name = "AttachmentsDataTabPageControl1"
        Me.AttachmentsDataTabPageControl1.Size = New System.Drawing.Size(621, 259)
        Me.AttachmentsDataTabPageControl1.TabIndex = 0
        '
        'optionalFieldsTabPage
        '
        Me.optionalFieldsTabPage.Controls.Add(Me.OptionDataTabPageControl1)
        Me.optionalFieldsTabPage.Key = "optionalFieldsTabPage"
        Me.optionalFieldsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.optionalFieldsTabPage.Name = "optionalFieldsTabPage"
        Me.optionalFieldsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.optionalFieldsTabPage.Size = New System.Drawing.Size(627, 265)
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
        Me.OptionDataTabPageControl1.Size = New System.Drawing.Size(621, 259)
        Me.OptionDataTabPageControl1.TabIndex = 0
        '
        'activitiesTabPage
        '
        Me.activitiesTabPage.Controls.Add(Me.ActivitiesDataTabPageControl1)
        Me.activitiesTabPage.Key = "activitiesTabPage"
        Me.activitiesTabPage.Location = New System.Drawing.Point(1, 21)
        Me.activitiesTabPage.Name = "activitiesTabPage"
        Me.activitiesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.activitiesTabPage.Size = New System.Drawing.Size(627, 265)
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
        Me.ActivitiesDataTabPageControl1.Size = New System.Drawing.Size(621, 259)
        Me.ActivitiesDataTabPageControl1.TabIndex = 0
        '
        'notesTabPage
        '
        Me.notesTabPage.Controls.Add(Me.NotesDataTabPageControl1)
        Me.notesTabPage.Key = "notesTabPage"
        Me.notesTabPage.Location = New System.Drawing.Point(1, 21)
        Me.notesTabPage.Name = "notesTabPage"
        Me.notesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.notesTabPage.Size = New System.Drawing.Size(627, 265)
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
        Me.NotesDataTabPageControl1.NoteType = NoteType.ContactNote
        Me.NotesDataTabPageControl1.Size = New System.Drawing.Size(621, 259)
        Me.NotesDataTabPageControl1.TabIndex = 0
        '
        'opportunitiesTabPage
        '
        Me.opportunitiesTabPage.Controls.Add(Me.OpportunitiesDataTabPageControl1)
        Me.opportunitiesTabPage.Key = "opportunitiesTabPage"
        Me.opportunitiesTabPage.Location = New System.Drawing.Point(1, 21)
        Me.opportunitiesTabPage.Name = "opportunitiesTabPage"
        Me.opportunitiesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.opportunitiesTabPage.Size = New System.Drawing.Size(627, 265)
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
        Me.OpportunitiesDataTabPageControl1.Size = New System.Drawing.Size(621, 259)
        Me.OpportunitiesDataTabPageControl1.TabIndex = 0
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
        'relationshipsTabPage
        '
        Me.relationshipsTabPage.Key = "relationshipsTabPage"
        Me.relationshipsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.relationshipsTabPage.Name = "relationshipsTabPage"
        Me.relationshipsTabPage.Size = New System.Drawing.Size(627, 265)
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
        'accountsTabPage
        '
        Me.accountsTabPage.Key = "accountsTabPage"
        Me.accountsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.accountsTabPage.Name = "accountsTabPage"
        Me.accountsTabPage.Size = New System.Drawing.Size(627, 265)
        Me.accountsTabPage.TabStop = True
        Me.accountsTabPage.Text = "Accounts"
        '
        'ContactDataTabsControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ContactDataTabsControl"
        Me.Size = New System.Drawing.Size(635, 293)
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contentTabs.ResumeLayout(False)
        Me.attachmentsTabPage.ResumeLayout(False)
        Me.optionalFieldsTabPage.ResumeLayout(False)
        Me.activitiesTabPage.ResumeLayout(False)
        Me.notesTabPage.ResumeLayout(False)
        Me.opportunitiesTabPage.ResumeLayout(False)
        Me.quotationsTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents attachmentsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents optionalFieldsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents OptionDataTabPageControl1 As OptionDataTabPageControl
    Friend WithEvents activitiesTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents notesTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents NotesDataTabPageControl1 As NotesDataTabPageControl
    Friend WithEvents AttachmentsDataTabPageControl1 As AttachmentsDataTabPageControl
    Friend WithEvents ActivitiesDataTabPageControl1 As ContactHistoryActivitiesDataTabPageControl
    Friend WithEvents opportunitiesTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents OpportunitiesDataTabPageControl1 As ContactOpportunitiesDataTabPageControl
    Friend WithEvents quotationsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents QuotationsDataTabPageControl1 As ContactQuotationsDataTabPageControl
    Friend WithEvents relationshipsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents salesTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents accountsTabPage As Janus.Windows.UI.Tab.UITabPage

End Class
