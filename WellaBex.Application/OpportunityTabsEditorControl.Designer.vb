Partial Class OpportunityTabsEditorControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'OpportunityTabsEditorControl
        '
        Me.Name = "OpportunityTabsEditorControl"
        Me.ResumeLayout(False)

    End Sub
End Class
