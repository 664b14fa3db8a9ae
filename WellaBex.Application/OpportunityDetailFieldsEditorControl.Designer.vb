Partial Class OpportunityDetailFieldsEditorControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'OpportunityDetailFieldsEditorControl
        '
        Me.Name = "OpportunityDetailFieldsEditorControl"
        Me.ResumeLayout(False)

    End Sub
End Class
