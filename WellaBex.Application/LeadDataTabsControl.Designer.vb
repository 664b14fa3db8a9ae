<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LeadDataTabsControl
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
        Me.attachmentsTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.LeadAttachmentsDataTabPageControl1 = New WellaBex.Application.AttachmentsDataTabPageControl()
        Me.historyTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.AttachmentsDataTabPageControl1 = New WellaBex.Application.AttachmentsDataTabPageControl()
        Me.LeadActivitiesDataTabPageControl1 = New WellaBex.Application.LeadActivitiesDataTabPageControl()
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contentTabs.SuspendLayout()
        Me.attachmentsTabPage.SuspendLayout()
        Me.historyTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'contentTabs
        '
        Me.contentTabs.SettingsKey = "LeadDataTabsControl"
        Me.contentTabs.Size = New System.Drawing.Size(630, 183)
        Me.contentTabs.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.historyTabPage, Me.attachmentsTabPage})
        '
        'attachmentsTabPage
        '
        Me.attachmentsTabPage.Controls.Add(Me.LeadAttachmentsDataTabPageControl1)
        Me.attachmentsTabPage.Key = "attachmentsTabPage"
        Me.attachmentsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.attachmentsTabPage.Name = "attachmentsTabPage"
        Me.attachmentsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.attachmentsTabPage.Size = New System.Drawing.Size(628, 161)
        Me.attachmentsTabPage.TabStop = True
        Me.attachmentsTabPage.Text = "Attachments"
        '
        'LeadAttachmentsDataTabPageControl1
        '
        Me.LeadAttachmentsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.LeadAttachmentsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LeadAttachmentsDataTabPageControl1.Enabled = False
        Me.LeadAttachmentsDataTabPageControl1.ItemType = WellaBex.BusinessLayer.AttachmentType.VariousObject
        Me.LeadAttachmentsDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.LeadAttachmentsDataTabPageControl1.Name = "LeadAttachmentsDataTabPageControl1"
        Me.LeadAttachmentsDataTabPageControl1.Size = New System.Drawing.Size(622, 155)
        Me.LeadAttachmentsDataTabPageControl1.TabIndex = 0
        '
        'historyTabPage
        '
        Me.historyTabPage.Controls.Add(Me.LeadActivitiesDataTabPageControl1)
        Me.historyTabPage.Key = "historyTabPage"
        Me.historyTabPage.Location = New System.Drawing.Point(1, 21)
        Me.historyTabPage.Name = "historyTabPage"
        Me.historyTabPage.Size = New System.Drawing.Size(628, 161)
        Me.historyTabPage.TabStop = True
        Me.historyTabPage.Text = "Activities"
        '
        'AttachmentsDataTabPageControl1
        '
        Me.AttachmentsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.AttachmentsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttachmentsDataTabPageControl1.Enabled = False
        Me.AttachmentsDataTabPageControl1.ItemType = WellaBex.BusinessLayer.AttachmentType.VariousObject
        Me.AttachmentsDataTabPageControl1.Location = New System.Drawing.Point(0, 0)
        Me.AttachmentsDataTabPageControl1.Name = "AttachmentsDataTabPageControl1"
        Me.AttachmentsDataTabPageControl1.Size = New System.Drawing.Size(628, 161)
        Me.AttachmentsDataTabPageControl1.TabIndex = 1
        '
        'LeadActivitiesDataTabPageControl1
        '
        Me.LeadActivitiesDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.LeadActivitiesDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LeadActivitiesDataTabPageControl1.Enabled = False
        Me.LeadActivitiesDataTabPageControl1.Location = New System.Drawing.Point(0, 0)
        Me.LeadActivitiesDataTabPageControl1.Name = "LeadActivitiesDataTabPageControl1"
        Me.LeadActivitiesDataTabPageControl1.Size = New System.Drawing.Size(628, 161)
        Me.LeadActivitiesDataTabPageControl1.TabIndex = 0
        '
        'LeadDataTabsControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "LeadDataTabsControl"
        Me.Size = New System.Drawing.Size(636, 189)
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contentTabs.ResumeLayout(False)
        Me.attachmentsTabPage.ResumeLayout(False)
        Me.historyTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents attachmentsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents LeadAttachmentsDataTabPageControl1 As WellaBex.Application.AttachmentsDataTabPageControl
    Friend WithEvents historyTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents AttachmentsDataTabPageControl1 As WellaBex.Application.AttachmentsDataTabPageControl
    Friend WithEvents LeadActivitiesDataTabPageControl1 As WellaBex.Application.LeadActivitiesDataTabPageControl

End Class
