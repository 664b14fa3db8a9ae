Partial Class AccountTabsEditorControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'AccountTabsEditorControl
        '
        Me.Name = "AccountTabsEditorControl"
        Me.ResumeLayout(False)

    End Sub

End Class
