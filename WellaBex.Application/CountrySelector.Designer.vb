<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CountrySelector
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
        Me.cmbCountryCode = New Janus.Windows.EditControls.UIComboBox()
        Me.cmbCountry = New WellaBex.Application.CountryComboBox()
        Me.SuspendLayout()
        '
        'cmbCountryCode
        '
        Me.cmbCountryCode.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmbCountryCode.Location = New System.Drawing.Point(276, 0)
        Me.cmbCountryCode.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbCountryCode.Name = "cmbCountryCode"
        Me.cmbCountryCode.Size = New System.Drawing.Size(42, 19)
        Me.cmbCountryCode.TabIndex = 1
        Me.cmbCountryCode.TabStop = False
        Me.cmbCountryCode.Visible = False
        Me.cmbCountryCode.VisualStyle = CType(5, Janus.Windows.UI.VisualStyle)
        '
        'cmbCountry
        '
        Me.cmbCountry.AllowText = False
        Me.cmbCountry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCountry.Location = New System.Drawing.Point(0, 0)
        Me.cmbCountry.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbCountry.Name = "cmbCountry"
        Me.cmbCountry.Size = New System.Drawing.Size(276, 19)
        Me.cmbCountry.TabIndex = 0
        Me.cmbCountry.TabStop = False
        '
        'CountrySelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmbCountry)
        Me.Controls.Add(Me.cmbCountryCode)
        Me.Name = "CountrySelector"
        Me.Size = New System.Drawing.Size(318, 19)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbCountry As CountryComboBox
    Friend WithEvents cmbCountryCode As Janus.Windows.EditControls.UIComboBox

End Class
