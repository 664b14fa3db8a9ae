Partial Class AccountFieldListViewControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'AccountFieldListViewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "AccountFieldListViewControl"
        Me.ResumeLayout(False)

    End Sub

End Class
