Partial Class AccountDetailFieldsEditorControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'AccountDetailFieldsEditorControl
        '
        Me.Name = "AccountDetailFieldsEditorControl"
        Me.ResumeLayout(False)

    End Sub
End Class
