Partial Class OpportunityFieldListEditControl
    Inherits FieldListEditControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'OpportunityFieldListEditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "OpportunityFieldListEditControl"
        Me.ResumeLayout(False)

    End Sub

End Class
