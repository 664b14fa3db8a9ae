<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddressBoxUS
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
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.LabelAddress = New System.Windows.Forms.Label
        Me.txtZip = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtState = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtCity = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtAddress1 = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtAddress2 = New Janus.Windows.GridEX.EditControls.EditBox
        Me.pnlCaptions = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmbCountry = New CountryComboBox
        Me.pnlGap = New System.Windows.Forms.Panel
        Me.pnlCaptions.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(171, 57)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(22, 13)
        Me.Label15.TabIndex = 37
        Me.Label15.Text = "Zip"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(94, 57)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "State"
        '
        'Label12
        '
        Me.Label12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(0, 52)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "City"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(0, 27)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 13)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "Line 2"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelAddress
        '
        Me.LabelAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelAddress.BackColor = System.Drawing.Color.Transparent
        Me.LabelAddress.Location = New System.Drawing.Point(0, 0)
        Me.LabelAddress.Name = "LabelAddress"
        Me.LabelAddress.Size = New System.Drawing.Size(60, 20)
        Me.LabelAddress.TabIndex = 29
        Me.LabelAddress.Text = "Line 1"
        Me.LabelAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtZip
        '
        Me.txtZip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtZip.Location = New System.Drawing.Point(199, 54)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(45, 20)
        Me.txtZip.TabIndex = 38
        '
        'txtState
        '
        Me.txtState.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtState.Location = New System.Drawing.Point(133, 54)
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(32, 20)
        Me.txtState.TabIndex = 36
        '
        'txtCity
        '
        Me.txtCity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCity.Location = New System.Drawing.Point(0, 52)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(91, 20)
        Me.txtCity.TabIndex = 34
        '
        'txtAddress1
        '
        Me.txtAddress1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddress1.Location = New System.Drawing.Point(0, 0)
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(295, 20)
        Me.txtAddress1.TabIndex = 30
        '
        'txtAddress2
        '
        Me.txtAddress2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddress2.Location = New System.Drawing.Point(0, 26)
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(295, 20)
        Me.txtAddress2.TabIndex = 32
        '
        'pnlCaptions
        '
        Me.pnlCaptions.Controls.Add(Me.LabelAddress)
        Me.pnlCaptions.Controls.Add(Me.Label13)
        Me.pnlCaptions.Controls.Add(Me.Label12)
        Me.pnlCaptions.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlCaptions.Location = New System.Drawing.Point(0, 0)
        Me.pnlCaptions.Name = "pnlCaptions"
        Me.pnlCaptions.Size = New System.Drawing.Size(60, 79)
        Me.pnlCaptions.TabIndex = 39
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtAddress1)
        Me.Panel1.Controls.Add(Me.txtAddress2)
        Me.Panel1.Controls.Add(Me.cmbCountry)
        Me.Panel1.Controls.Add(Me.txtCity)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.txtState)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtZip)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(70, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(295, 79)
        Me.Panel1.TabIndex = 40
        '
        'cmbCountry
        '
        Me.cmbCountry.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCountry.Location = New System.Drawing.Point(250, 54)
        Me.cmbCountry.Name = "cmbCountry"
        Me.cmbCountry.Size = New System.Drawing.Size(45, 19)
        Me.cmbCountry.TabIndex = 28
        '
        'pnlGap
        '
        Me.pnlGap.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlGap.Location = New System.Drawing.Point(60, 0)
        Me.pnlGap.Name = "pnlGap"
        Me.pnlGap.Size = New System.Drawing.Size(10, 79)
        Me.pnlGap.TabIndex = 41
        '
        'AddressBoxUS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlGap)
        Me.Controls.Add(Me.pnlCaptions)
        Me.Name = "AddressBoxUS"
        Me.Size = New System.Drawing.Size(365, 79)
        Me.pnlCaptions.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LabelAddress As System.Windows.Forms.Label
    Friend WithEvents txtZip As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtState As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtCity As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtAddress1 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtAddress2 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cmbCountry As CountryComboBox
    Friend WithEvents pnlCaptions As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlGap As System.Windows.Forms.Panel

End Class
