Partial Class OpportunityOptionFieldsEditorControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'OpportunityOptionFieldsEditorControl
        '
        Me.Name = "OpportunityOptionFieldsEditorControl"
        Me.ResumeLayout(False)

    End Sub
End Class
