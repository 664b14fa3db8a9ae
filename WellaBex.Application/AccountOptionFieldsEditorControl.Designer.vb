Partial Class AccountOptionFieldsEditorControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'AccountOptionFieldsEditorControl
        '
        Me.Name = "AccountOptionFieldsEditorControl"
        Me.ResumeLayout(False)

    End Sub
End Class
