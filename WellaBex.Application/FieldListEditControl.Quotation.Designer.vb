Partial Public Class QuotationFieldListEditControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "QuotationFieldListEditControl"
        Me.ResumeLayout(False)
    End Sub

End Class
