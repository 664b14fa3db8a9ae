Partial Class EditorControl
    Inherits SafeUserControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'EditorControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Name = "EditorControl"
        Me.ResumeLayout(False)

    End Sub
End Class
