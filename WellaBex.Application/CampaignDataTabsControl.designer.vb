<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CampaignDataTabsControl
    Inherits DataTabsControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.attachmentsTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.CampaignAttachmentsDataTabPageControl1 = New WellaBex.Application.AttachmentsDataTabPageControl()
        Me.historyTabPage = New Janus.Windows.UI.Tab.UITabPage()
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contentTabs.SuspendLayout()
        Me.attachmentsTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'contentTabs
        '
        Me.contentTabs.SettingsKey = "CampaignDataTabsControl"
        Me.contentTabs.Size = New System.Drawing.Size(275, 183)
        Me.contentTabs.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.attachmentsTabPage, Me.historyTabPage})
        '
        'attachmentsTabPage
        '
        Me.attachmentsTabPage.Controls.Add(Me.CampaignAttachmentsDataTabPageControl1)
        Me.attachmentsTabPage.Key = "attachmentsTabPage"
        Me.attachmentsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.attachmentsTabPage.Name = "attachmentsTabPage"
        Me.attachmentsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.attachmentsTabPage.Size = New System.Drawing.Size(273, 161)
        Me.attachmentsTabPage.TabStop = True
        Me.attachmentsTabPage.Text = "Attachments"
        '
        'CampaignAttachmentsDataTabPageControl1
        '
        Me.CampaignAttachmentsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.CampaignAttachmentsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CampaignAttachmentsDataTabPageControl1.Enabled = False
        Me.CampaignAttachmentsDataTabPageControl1.ItemType = CType(99, WellaBex.BusinessLayer.AttachmentType)
        Me.CampaignAttachmentsDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.CampaignAttachmentsDataTabPageControl1.Name = "CampaignAttachmentsDataTabPageControl1"
        Me.CampaignAttachmentsDataTabPageControl1.Size = New System.Drawing.Size(267, 155)
        Me.CampaignAttachmentsDataTabPageControl1.TabIndex = 0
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
        'CampaignDataTabsControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Name = "CampaignDataTabsControl"
        Me.Size = New System.Drawing.Size(281, 189)
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contentTabs.ResumeLayout(False)
        Me.attachmentsTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents attachmentsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents CampaignAttachmentsDataTabPageControl1 As WellaBex.Application.AttachmentsDataTabPageControl
    Friend WithEvents historyTabPage As Janus.Windows.UI.Tab.UITabPage
End Class
