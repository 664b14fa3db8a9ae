<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NamedObjectDataTabsControl
    Inherits DataTabsControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.notesTabPage = New Janus.Windows.UI.Tab.UITabPage()
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contentTabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'contentTabs
        '
        Me.contentTabs.SettingsKey = "contactDataTabsControl"
        Me.contentTabs.Size = New System.Drawing.Size(629, 287)
        Me.contentTabs.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.notesTabPage})
        '
        'notesTabPage
        '
        Me.notesTabPage.Key = "notesTabPage"
        Me.notesTabPage.Location = New System.Drawing.Point(1, 21)
        Me.notesTabPage.Name = "notesTabPage"
        Me.notesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.notesTabPage.Size = New System.Drawing.Size(627, 265)
        Me.notesTabPage.TabStop = True
        Me.notesTabPage.TabVisible = False
        Me.notesTabPage.Text = "Notes"
        '
        'NamedObjectDataTabsControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Name = "NamedObjectDataTabsControl"
        Me.Size = New System.Drawing.Size(635, 293)
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contentTabs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents notesTabPage As Janus.Windows.UI.Tab.UITabPage

End Class
