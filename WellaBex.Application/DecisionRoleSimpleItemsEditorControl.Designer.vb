Partial Class DecisionRoleSimpleItemsEditorControl
    Inherits SimpleItemsEditorControl

#Region " Windows Form Designer generated code "

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'DecisionRoleSimpleItemsEditorControl
        '
        Me.Name = "DecisionRoleSimpleItemsEditorControl"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
