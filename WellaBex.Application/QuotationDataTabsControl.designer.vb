<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuotationDataTabsControl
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
        Me.productsTabPage = New Janus.Windows.UI.Tab.UITabPage
        Me.attachmentsTabPage = New Janus.Windows.UI.Tab.UITabPage
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contentTabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'contentTabs
        '
        Me.contentTabs.SettingsKey = "quotationsDataTabsControl"
        Me.contentTabs.Size = New System.Drawing.Size(772, 210)
        Me.contentTabs.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.productsTabPage, Me.attachmentsTabPage})
        '
        'productsTabPage
        '
        Me.productsTabPage.Key = "productsTabPage"
        Me.productsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.productsTabPage.Name = "productsTabPage"
        Me.productsTabPage.Size = New System.Drawing.Size(770, 188)
        Me.productsTabPage.TabStop = True
        Me.productsTabPage.Text = "Products && Services"
        '
        'attachmentsTabPage
        '
        Me.attachmentsTabPage.Key = "attachmentsTabPage"
        Me.attachmentsTabPage.Location = New System.Drawing.Point(1, 21)
        Me.attachmentsTabPage.Name = "attachmentsTabPage"
        Me.attachmentsTabPage.Size = New System.Drawing.Size(273, 161)
        Me.attachmentsTabPage.TabStop = True
        Me.attachmentsTabPage.Text = "Attachments"
        '
        'QuotationDataTabsControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Name = "QuotationDataTabsControl"
        Me.Size = New System.Drawing.Size(778, 216)
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contentTabs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents productsTabPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents attachmentsTabPage As Janus.Windows.UI.Tab.UITabPage
End Class
