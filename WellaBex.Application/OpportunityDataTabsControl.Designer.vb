<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpportunityDataTabsControl
    Inherits WellaBex.Application.DataTabsControl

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
        Me.chnageDriversTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.ChangeDriversDataTabPageControl1 = New WellaBex.Application.ChangeDriversDataTabPageControl()
        Me.optionalFieldsTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.OptionDataTabPageControl1 = New WellaBex.Application.OptionDataTabPageControl()
        Me.decisionTeamTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.DecisionTeamMembersDataTabPageControl1 = New WellaBex.Application.DecisionTeamMembersDataTabPageControl()
        Me.notesTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.NotesDataTabPageControl1 = New WellaBex.Application.NotesDataTabPageControl()
        Me.criteriaTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.DecisionCriteriasDataTabPageControl1 = New WellaBex.Application.DecisionCriteriasDataTabPageControl()
        Me.competitionTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.CompetitorEvalutionsDataTabPageControl1 = New WellaBex.Application.CompetitorEvalutionsDataTabPageControl()
        Me.uniqueAdvTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.UniqueAdvDataTabPageControl1 = New WellaBex.Application.UniqueAdvDataTabPageControl()
        Me.decProcessTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.DecProcessesDataTabPageControl1 = New WellaBex.Application.DecProcessesDataTabPageControl()
        Me.appProcessTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.AppProcessesDataTabPageControl1 = New WellaBex.Application.AppProcessesDataTabPageControl()
        Me.closeStepsTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.CloseStepsDataTabPageControl1 = New WellaBex.Application.CloseStepsDataTabPageControl()
        Me.attachmentsTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.OpportunityAttachmentsDataTabPageControl1 = New WellaBex.Application.AttachmentsDataTabPageControl()
        Me.relationshipsTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.productsTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.historyTabPage = New Janus.Windows.UI.Tab.UITabPage()
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contentTabs.SuspendLayout()
        Me.chnageDriversTabPage.SuspendLayout()
        Me.optionalFieldsTabPage.SuspendLayout()
        Me.decisionTeamTabPage.SuspendLayout()
        Me.notesTabPage.SuspendLayout()
        Me.criteriaTabPage.SuspendLayout()
        Me.competitionTabPage.SuspendLayout()
        Me.uniqueAdvTabPage.SuspendLayout()
        Me.decProcessTabPage.SuspendLayout()
        Me.appProcessTabPage.SuspendLayout()
        Me.closeStepsTabPage.SuspendLayout()
        Me.attachmentsTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'contentTabs
        '
        Me.contentTabs.SettingsKey = "opportunityDataTabsControl"
        Me.contentTabs.Size = New System.Drawing.Size(636, 206)
        Me.contentTabs.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.productsTabPage, Me.historyTabPage, Me.attachmentsTabPage, Me.notesTabPage, Me.decisionTeamTabPage, Me.chnageDriversTabPage, Me.criteriaTabPage, Me.competitionTabPage, Me.uniqueAdvTabPage, Me.decProcessTabPage, Me.appProcessTabPage, Me.closeStepsTabPage, Me.optionalFieldsTabPage, Me.relationshipsTabPage})
        '
        'chnageDriversTabPage
        '
        Me.chnageDriversTabPage.Controls.Add(Me.ChangeDriversDataTabPageControl1)
        Me.chnageDriversTabPage.Key = "chnageDriversTabPage"
        Me.chnageDriversTabPage.Location = New System.Drawing.Point(1, 21)
        Me.chnageDriversTabPage.Name = "chnageDriversTabPage"
        Me.chnageDriversTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.chnageDriversTabPage.Size = New System.Drawing.Size(273, 161)
        Me.chnageDriversTabPage.TabStop = True
        Me.chnageDriversTabPage.TabVisible = False
        Me.chnageDriversTabPage.Text = "Critical Issues"
        '
        'ChangeDriversDataTabPageControl1
        '
        Me.ChangeDriversDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.ChangeDriversDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChangeDriversDataTabPageControl1.Enabled = False
        Me.ChangeDriversDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.ChangeDriversDataTabPageControl1.Name = "ChangeDriversDataTabPageControl1"
        Me.ChangeDriversDataTabPageControl1.Opportunity = Nothing
        Me.ChangeDriversDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.ChangeDriversDataTabPageControl1.TabIndex = 0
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
        Me.optionalFieldsTabPage.TabVisible = False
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
        'decisionTeamTabPage
        '
        Me.decisionTeamTabPage.Controls.Add(Me.DecisionTeamMembersDataTabPageControl1)
        Me.decisionTeamTabPage.Key = "decisionTeamTabPage"
        Me.decisionTeamTabPage.Location = New System.Drawing.Point(1, 21)
        Me.decisionTeamTabPage.Name = "decisionTeamTabPage"
        Me.decisionTeamTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.decisionTeamTabPage.Size = New System.Drawing.Size(634, 184)
        Me.decisionTeamTabPage.TabStop = True
        Me.decisionTeamTabPage.TabVisible = False
        Me.decisionTeamTabPage.Text = "Decision Team"
        '
        'DecisionTeamMembersDataTabPageControl1
        '
        Me.DecisionTeamMembersDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.DecisionTeamMembersDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DecisionTeamMembersDataTabPageControl1.Enabled = False
        Me.DecisionTeamMembersDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.DecisionTeamMembersDataTabPageControl1.Name = "DecisionTeamMembersDataTabPageControl1"
        Me.DecisionTeamMembersDataTabPageControl1.Size = New System.Drawing.Size(628, 178)
        Me.DecisionTeamMembersDataTabPageControl1.TabIndex = 0
        '
        'notesTabPage
        '
        Me.notesTabPage.Controls.Add(Me.NotesDataTabPageControl1)
        Me.notesTabPage.Key = "notesTabPage"
        Me.notesTabPage.Location = New System.Drawing.Point(1, 21)
        Me.notesTabPage.Name = "notesTabPage"
        Me.notesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.notesTabPage.Size = New System.Drawing.Size(634, 184)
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
        Me.NotesDataTabPageControl1.NoteType = WellaBex.Application.NoteType.OpportunityNote
        Me.NotesDataTabPageControl1.Size = New System.Drawing.Size(628, 178)
        Me.NotesDataTabPageControl1.TabIndex = 0
        '
        'criteriaTabPage
        '
        Me.criteriaTabPage.Controls.Add(Me.DecisionCriteriasDataTabPageControl1)
        Me.criteriaTabPage.Key = "criteriaTabPage"
        Me.criteriaTabPage.Location = New System.Drawing.Point(1, 21)
        Me.criteriaTabPage.Name = "criteriaTabPage"
        Me.criteriaTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.criteriaTabPage.Size = New System.Drawing.Size(273, 161)
        Me.criteriaTabPage.TabStop = True
        Me.criteriaTabPage.TabVisible = False
        Me.criteriaTabPage.Text = "Criteria"
        '
        'DecisionCriteriasDataTabPageControl1
        '
        Me.DecisionCriteriasDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.DecisionCriteriasDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DecisionCriteriasDataTabPageControl1.Enabled = False
        Me.DecisionCriteriasDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.DecisionCriteriasDataTabPageControl1.Name = "DecisionCriteriasDataTabPageControl1"
        Me.DecisionCriteriasDataTabPageControl1.Opportunity = Nothing
        Me.DecisionCriteriasDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.DecisionCriteriasDataTabPageControl1.TabIndex = 0
        '
        'competitionTabPage
        '
        Me.competitionTabPage.Controls.Add(Me.CompetitorEvalutionsDataTabPageControl1)
        Me.competitionTabPage.Key = "competitionTabPage"
        Me.competitionTabPage.Location = New System.Drawing.Point(1, 21)
        Me.competitionTabPage.Name = "competitionTabPage"
        Me.competitionTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.competitionTabPage.Size = New System.Drawing.Size(273, 161)
        Me.competitionTabPage.TabStop = True
        Me.competitionTabPage.TabVisible = False
        Me.competitionTabPage.Text = "Competition"
        '
        'CompetitorEvalutionsDataTabPageControl1
        '
        Me.CompetitorEvalutionsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.CompetitorEvalutionsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CompetitorEvalutionsDataTabPageControl1.Enabled = False
        Me.CompetitorEvalutionsDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.CompetitorEvalutionsDataTabPageControl1.Name = "CompetitorEvalutionsDataTabPageControl1"
        Me.CompetitorEvalutionsDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.CompetitorEvalutionsDataTabPageControl1.TabIndex = 0
        '
        'uniqueAdvTabPage
        '
        Me.uniqueAdvTabPage.Controls.Add(Me.UniqueAdvDataTabPageControl1)
        Me.uniqueAdvTabPage.Key = "uniqueAdvTabPage"
        Me.uniqueAdvTabPage.Location = New System.Drawing.Point(1, 21)
        Me.uniqueAdvTabPage.Name = "uniqueAdvTabPage"
        Me.uniqueAdvTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.uniqueAdvTabPage.Size = New System.Drawing.Size(273, 161)
        Me.uniqueAdvTabPage.TabStop = True
        Me.uniqueAdvTabPage.TabVisible = False
        Me.uniqueAdvTabPage.Text = "Unique Adv"
        '
        'UniqueAdvDataTabPageControl1
        '
        Me.UniqueAdvDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.UniqueAdvDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UniqueAdvDataTabPageControl1.Enabled = False
        Me.UniqueAdvDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.UniqueAdvDataTabPageControl1.Name = "UniqueAdvDataTabPageControl1"
        Me.UniqueAdvDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.UniqueAdvDataTabPageControl1.TabIndex = 0
        '
        'decProcessTabPage
        '
        Me.decProcessTabPage.Controls.Add(Me.DecProcessesDataTabPageControl1)
        Me.decProcessTabPage.Key = "decProcessTabPage"
        Me.decProcessTabPage.Location = New System.Drawing.Point(1, 21)
        Me.decProcessTabPage.Name = "decProcessTabPage"
        Me.decProcessTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.decProcessTabPage.Size = New System.Drawing.Size(273, 161)
        Me.decProcessTabPage.TabStop = True
        Me.decProcessTabPage.TabVisible = False
        Me.decProcessTabPage.Text = "Dec Process"
        '
        'DecProcessesDataTabPageControl1
        '
        Me.DecProcessesDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.DecProcessesDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DecProcessesDataTabPageControl1.Enabled = False
        Me.DecProcessesDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.DecProcessesDataTabPageControl1.Name = "DecProcessesDataTabPageControl1"
        Me.DecProcessesDataTabPageControl1.Opportunity = Nothing
        Me.DecProcessesDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.DecProcessesDataTabPageControl1.TabIndex = 0
        '
        'appProcessTabPage
        '
        Me.appProcessTabPage.Controls.Add(Me.AppProcessesDataTabPageControl1)
        Me.appProcessTabPage.Key = "appProcessTabPage"
        Me.appProcessTabPage.Location = New System.Drawing.Point(1, 21)
        Me.appProcessTabPage.Name = "appProcessTabPage"
        Me.appProcessTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.appProcessTabPage.Size = New System.Drawing.Size(273, 161)
        Me.appProcessTabPage.TabStop = True
        Me.appProcessTabPage.TabVisible = False
        Me.appProcessTabPage.Text = "App Process"
        '
        'AppProcessesDataTabPageControl1
        '
        Me.AppProcessesDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.AppProcessesDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AppProcessesDataTabPageControl1.Enabled = False
        Me.AppProcessesDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.AppProcessesDataTabPageControl1.Name = "AppProcessesDataTabPageControl1"
        Me.AppProcessesDataTabPageControl1.Opportunity = Nothing
        Me.AppProcessesDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.AppProcessesDataTabPageControl1.TabIndex = 0
        '
        'closeStepsTabPage
        '
        Me.closeStepsTabPage.Controls.Add(Me.CloseStepsDataTabPageControl1)
        Me.closeStepsTabPage.Key = "closeStepsTabPage"
        Me.closeStepsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.closeStepsTabPage.Name = "closeStepsTabPage"
        Me.closeStepsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.closeStepsTabPage.Size = New System.Drawing.Size(273, 161)
        Me.closeStepsTabPage.TabStop = True
        Me.closeStepsTabPage.TabVisible = False
        Me.closeStepsTabPage.Text = "Close Steps"
        '
        'CloseStepsDataTabPageControl1
        '
        Me.CloseStepsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.CloseStepsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CloseStepsDataTabPageControl1.Enabled = False
        Me.CloseStepsDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.CloseStepsDataTabPageControl1.Name = "CloseStepsDataTabPageControl1"
        Me.CloseStepsDataTabPageControl1.Opportunity = Nothing
        Me.CloseStepsDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.CloseStepsDataTabPageControl1.TabIndex = 0
        '
        'attachmentsTabPage
        '
        Me.attachmentsTabPage.Controls.Add(Me.OpportunityAttachmentsDataTabPageControl1)
        Me.attachmentsTabPage.Key = "attachmentsTabPage"
        Me.attachmentsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.attachmentsTabPage.Name = "attachmentsTabPage"
        Me.attachmentsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.attachmentsTabPage.Size = New System.Drawing.Size(273, 161)
        Me.attachmentsTabPage.TabStop = True
        Me.attachmentsTabPage.Text = "Attachments"
        '
        'OpportunityAttachmentsDataTabPageControl1
        '
        Me.OpportunityAttachmentsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.OpportunityAttachmentsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpportunityAttachmentsDataTabPageControl1.Enabled = False
        Me.OpportunityAttachmentsDataTabPageControl1.ItemType = WellaBex.BusinessLayer.AttachmentType.Opportunity
        Me.OpportunityAttachmentsDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.OpportunityAttachmentsDataTabPageControl1.Name = "OpportunityAttachmentsDataTabPageControl1"
        Me.OpportunityAttachmentsDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.OpportunityAttachmentsDataTabPageControl1.TabIndex = 0
        '
        'relationshipsTabPage
        '
        Me.relationshipsTabPage.Key = "relationshipsTabPage"
        Me.relationshipsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.relationshipsTabPage.Name = "relationshipsTabPage"
        Me.relationshipsTabPage.Size = New System.Drawing.Size(273, 161)
        Me.relationshipsTabPage.TabStop = True
        Me.relationshipsTabPage.Text = "Relationships"
        Me.relationshipsTabPage.TabVisible = False
        '
        'productsTabPage
        '
        Me.productsTabPage.Key = "productsTabPage"
        Me.productsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.productsTabPage.Name = "productsTabPage"
        Me.productsTabPage.Size = New System.Drawing.Size(273, 161)
        Me.productsTabPage.TabStop = True
        Me.productsTabPage.Text = "Products && Services"
        '
        'historyTabPage
        '
        Me.historyTabPage.Key = "historyTabPage"
        Me.historyTabPage.Location = New System.Drawing.Point(0, 0)
        Me.historyTabPage.Name = "historyTabPage"
        Me.historyTabPage.Size = New System.Drawing.Size(0, 0)
        Me.historyTabPage.TabStop = True
        Me.historyTabPage.Text = "Activities"
        '
        'OpportunityDataTabsControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "OpportunityDataTabsControl"
        Me.Size = New System.Drawing.Size(642, 212)
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contentTabs.ResumeLayout(False)
        Me.chnageDriversTabPage.ResumeLayout(False)
        Me.optionalFieldsTabPage.ResumeLayout(False)
        Me.decisionTeamTabPage.ResumeLayout(False)
        Me.notesTabPage.ResumeLayout(False)
        Me.criteriaTabPage.ResumeLayout(False)
        Me.competitionTabPage.ResumeLayout(False)
        Me.uniqueAdvTabPage.ResumeLayout(False)
        Me.decProcessTabPage.ResumeLayout(False)
        Me.appProcessTabPage.ResumeLayout(False)
        Me.closeStepsTabPage.ResumeLayout(False)
        Me.attachmentsTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chnageDriversTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents optionalFieldsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents OptionDataTabPageControl1 As WellaBex.Application.OptionDataTabPageControl
    Friend WithEvents decisionTeamTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents notesTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents NotesDataTabPageControl1 As WellaBex.Application.NotesDataTabPageControl
    Friend WithEvents DecisionTeamMembersDataTabPageControl1 As WellaBex.Application.DecisionTeamMembersDataTabPageControl
    Friend WithEvents criteriaTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents competitionTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents uniqueAdvTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents decProcessTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents appProcessTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents closeStepsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents ChangeDriversDataTabPageControl1 As WellaBex.Application.ChangeDriversDataTabPageControl
    Friend WithEvents DecisionCriteriasDataTabPageControl1 As WellaBex.Application.DecisionCriteriasDataTabPageControl
    Friend WithEvents CompetitorEvalutionsDataTabPageControl1 As WellaBex.Application.CompetitorEvalutionsDataTabPageControl
    Friend WithEvents DecProcessesDataTabPageControl1 As WellaBex.Application.DecProcessesDataTabPageControl
    Friend WithEvents AppProcessesDataTabPageControl1 As WellaBex.Application.AppProcessesDataTabPageControl
    Friend WithEvents CloseStepsDataTabPageControl1 As WellaBex.Application.CloseStepsDataTabPageControl
    Friend WithEvents UniqueAdvDataTabPageControl1 As WellaBex.Application.UniqueAdvDataTabPageControl
    Friend WithEvents attachmentsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents OpportunityAttachmentsDataTabPageControl1 As WellaBex.Application.AttachmentsDataTabPageControl

    Friend WithEvents relationshipsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents productsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents historyTabPage As Janus.Windows.UI.Tab.UITabPage

End Class
