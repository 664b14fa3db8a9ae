Partial Class ContactFieldListEditControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ContactFieldListEditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "ContactFieldListEditControl"
        Me.ResumeLayout(False)

    End Sub

End Class
