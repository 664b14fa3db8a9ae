Partial Class AccountTypes1EditorControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'AccountTypes1EditorControl
        '
        Me.Name = "AccountTypes1EditorControl"
        Me.Size = New System.Drawing.Size(338, 395)
        Me.ResumeLayout(False)

    End Sub

End Class
