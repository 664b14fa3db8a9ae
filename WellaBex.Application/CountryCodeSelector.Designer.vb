<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CountryCodeSelector
    Inherits SafeUserControl

    'Form overrides dispose to clean up the component list.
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
        Me.lblShowCountry = New System.Windows.Forms.LinkLabel()
        Me.cmbCountry = New Janus.Windows.EditControls.UIComboBox()
        Me.SuspendLayout()
        '
        'lblShowCountry
        '
        Me.lblShowCountry.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblShowCountry.Location = New System.Drawing.Point(0, 0)
        Me.lblShowCountry.Name = "lblShowCountry"
        Me.lblShowCountry.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblShowCountry.Size = New System.Drawing.Size(77, 32)
        Me.lblShowCountry.TabIndex = 0
        Me.lblShowCountry.TabStop = True
        Me.lblShowCountry.Text = "Country"
        Me.lblShowCountry.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbCountry
        '
        Me.cmbCountry.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCountry.Location = New System.Drawing.Point(32, 0)
        Me.cmbCountry.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbCountry.Name = "cmbCountry"
        Me.cmbCountry.Size = New System.Drawing.Size(41, 20)
        Me.cmbCountry.TabIndex = 1
        Me.cmbCountry.TabStop = False
        Me.cmbCountry.Visible = False
        Me.cmbCountry.VisualStyle = CType(5, Janus.Windows.UI.VisualStyle)
        '
        'CountryCodeSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmbCountry)
        Me.Controls.Add(Me.lblShowCountry)
        Me.Name = "CountryCodeSelector"
        Me.Size = New System.Drawing.Size(77, 32)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblShowCountry As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbCountry As Janus.Windows.EditControls.UIComboBox
End Class
