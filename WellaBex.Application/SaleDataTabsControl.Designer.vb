<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleDataTabsControl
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

    Friend WithEvents itemsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents ItemsDataTabPageControl1 As DocumentItemsDataTabPageControl
    Friend WithEvents attachmentsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents costTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents AttachmentsDataTabPageControl1 As AttachmentsDataTabPageControl
    Friend WithEvents DocumentItemsDataTabPageControl1 As DocumentItemsDataTabPageControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.itemsTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.ItemsDataTabPageControl1 = New WellaBex.Application.DocumentItemsDataTabPageControl()
        Me.attachmentsTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.AttachmentsDataTabPageControl1 = New WellaBex.Application.AttachmentsDataTabPageControl()
        Me.costTabPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.DocumentItemsDataTabPageControl1 = New WellaBex.Application.DocumentItemsDataTabPageControl()
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contentTabs.SuspendLayout()
        Me.itemsTabPage.SuspendLayout()
        Me.attachmentsTabPage.SuspendLayout()
        Me.costTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'contentTabs
        '
        Me.contentTabs.SettingsKey = "salesDataTabsControl"
        Me.contentTabs.Size = New System.Drawing.Size(688, 222)
        Me.contentTabs.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.itemsTabPage, Me.attachmentsTabPage, Me.costTabPage})
        '
        'itemsTabPage
        '
        Me.itemsTabPage.Controls.Add(Me.ItemsDataTabPageControl1)
        Me.itemsTabPage.Key = "itemsTabPage"
        Me.itemsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.itemsTabPage.Name = "itemsTabPage"
        Me.itemsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.itemsTabPage.Size = New System.Drawing.Size(686, 200)
        Me.itemsTabPage.TabStop = True
        Me.itemsTabPage.Text = "Products && Services"
        '
        'ItemsDataTabPageControl1
        '
        Me.ItemsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.ItemsDataTabPageControl1.ChapterID = 0
        Me.ItemsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ItemsDataTabPageControl1.Enabled = False
        Me.ItemsDataTabPageControl1.Location = New System.Drawing.Point(3, 3)
        Me.ItemsDataTabPageControl1.Name = "ItemsDataTabPageControl1"
        Me.ItemsDataTabPageControl1.Size = New System.Drawing.Size(680, 194)
        Me.ItemsDataTabPageControl1.TabIndex = 0
        '
        'attachmentsTabPage
        '
        Me.attachmentsTabPage.Controls.Add(Me.AttachmentsDataTabPageControl1)
        Me.attachmentsTabPage.Key = "attachmentsTabPage"
        Me.attachmentsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.attachmentsTabPage.Name = "attachmentsTabPage"
        Me.attachmentsTabPage.Size = New System.Drawing.Size(273, 161)
        Me.attachmentsTabPage.TabStop = True
        Me.attachmentsTabPage.Text = "Attachments"
        '
        'AttachmentsDataTabPageControl1
        '
        Me.AttachmentsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.AttachmentsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttachmentsDataTabPageControl1.Enabled = False
        Me.AttachmentsDataTabPageControl1.ItemType = Global.WellaBex.BusinessLayer.AttachmentType.AccountAttachment
        Me.AttachmentsDataTabPageControl1.Location = New System.Drawing.Point(0, 0)
        Me.AttachmentsDataTabPageControl1.Name = "AttachmentsDataTabPageControl1"
        Me.AttachmentsDataTabPageControl1.Size = New System.Drawing.Size(273, 161)
        Me.AttachmentsDataTabPageControl1.TabIndex = 0
        '
        'costTabPage
        '
        Me.costTabPage.Controls.Add(Me.DocumentItemsDataTabPageControl1)
        Me.costTabPage.Key = "costTabPage"
        Me.costTabPage.Location = New System.Drawing.Point(1, 21)
        Me.costTabPage.Name = "costTabPage"
        Me.costTabPage.Size = New System.Drawing.Size(273, 161)
        Me.costTabPage.TabStop = True
        Me.costTabPage.Text = "Costs"
        '
        'DocumentItemsDataTabPageControl1
        '
        Me.DocumentItemsDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.DocumentItemsDataTabPageControl1.ChapterID = 0
        Me.DocumentItemsDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DocumentItemsDataTabPageControl1.Enabled = False
        Me.DocumentItemsDataTabPageControl1.Location = New System.Drawing.Point(0, 0)
        Me.DocumentItemsDataTabPageControl1.Name = "DocumentItemsDataTabPageControl1"
        Me.DocumentItemsDataTabPageControl1.Size = New System.Drawing.Size(273, 161)
        Me.DocumentItemsDataTabPageControl1.TabIndex = 1
        '
        'SaleDataTabsControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Name = "SaleDataTabsControl"
        Me.Size = New System.Drawing.Size(694, 228)
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contentTabs.ResumeLayout(False)
        Me.itemsTabPage.ResumeLayout(False)
        Me.attachmentsTabPage.ResumeLayout(False)
        Me.costTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
