<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LeadBox
    Inherits SafeUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbValue = New WellaBex.Application.ValueComboBox
        Me.txtLead = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lnkUnlink = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'cmbValue
        '
        Me.cmbValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbValue.Location = New System.Drawing.Point(37, 0)
        Me.cmbValue.Name = "cmbValue"
        Me.cmbValue.NullValueText = Nothing
        Me.cmbValue.Size = New System.Drawing.Size(220, 22)
        Me.cmbValue.TabIndex = 0
        Me.cmbValue.TabStop = False
        Me.cmbValue.Visible = False
        '
        'txtLead
        '
        Me.txtLead.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLead.Location = New System.Drawing.Point(37, 0)
        Me.txtLead.MaxLength = 32
        Me.txtLead.Name = "txtLead"
        Me.txtLead.ReadOnly = True
        Me.txtLead.Size = New System.Drawing.Size(220, 20)
        Me.txtLead.TabIndex = 2
        '
        'lnkUnlink
        '
        Me.lnkUnlink.Dock = System.Windows.Forms.DockStyle.Left
        Me.lnkUnlink.Location = New System.Drawing.Point(0, 0)
        Me.lnkUnlink.Margin = New System.Windows.Forms.Padding(3)
        Me.lnkUnlink.Name = "lnkUnlink"
        Me.lnkUnlink.Size = New System.Drawing.Size(37, 22)
        Me.lnkUnlink.TabIndex = 0
        Me.lnkUnlink.TabStop = True
        Me.lnkUnlink.Text = "Unlink"
        Me.lnkUnlink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LeadBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtLead)
        Me.Controls.Add(Me.cmbValue)
        Me.Controls.Add(Me.lnkUnlink)
        Me.Name = "LeadBox"
        Me.Size = New System.Drawing.Size(257, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbValue As WellaBex.Application.ValueComboBox
    Friend WithEvents txtLead As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lnkUnlink As System.Windows.Forms.LinkLabel

End Class
