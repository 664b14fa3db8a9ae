Partial Class UserTeamSimpleItemsEditorControl
    Inherits WellaBex.Application.SimpleItemsEditorControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'UserTeamSimpleItemsEditorControl
        '
        Me.Name = "UserTeamSimpleItemsEditorControl"
        Me.ResumeLayout(False)

    End Sub

End Class
