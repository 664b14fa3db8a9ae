<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddressBoxGeneric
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
        Me.LabelState = New System.Windows.Forms.Label()
        Me.LabelCity = New System.Windows.Forms.Label()
        Me.LabelAddress2 = New System.Windows.Forms.Label()
        Me.LabelAddress = New System.Windows.Forms.Label()
        Me.txtZip = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtCity = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtAddress1 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtAddress2 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.LabelZip = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbProvince = New WellaBex.Application.CountryComboBox()
        Me.CountrySelector = New WellaBex.Application.CountrySelector()
        Me.LabelCountry = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelState
        '
        Me.LabelState.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelState.BackColor = System.Drawing.Color.Transparent
        Me.LabelState.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelState.Location = New System.Drawing.Point(0, 108)
        Me.LabelState.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelState.Name = "LabelState"
        Me.LabelState.Size = New System.Drawing.Size(60, 27)
        Me.LabelState.TabIndex = 8
        Me.LabelState.Text = "State/Prov"
        Me.LabelState.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelCity
        '
        Me.LabelCity.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelCity.BackColor = System.Drawing.Color.Transparent
        Me.LabelCity.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCity.Location = New System.Drawing.Point(0, 81)
        Me.LabelCity.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelCity.Name = "LabelCity"
        Me.LabelCity.Size = New System.Drawing.Size(60, 27)
        Me.LabelCity.TabIndex = 6
        Me.LabelCity.Text = "City"
        Me.LabelCity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelAddress2
        '
        Me.LabelAddress2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelAddress2.BackColor = System.Drawing.Color.Transparent
        Me.LabelAddress2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAddress2.Location = New System.Drawing.Point(0, 54)
        Me.LabelAddress2.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelAddress2.Name = "LabelAddress2"
        Me.LabelAddress2.Size = New System.Drawing.Size(60, 27)
        Me.LabelAddress2.TabIndex = 4
        Me.LabelAddress2.Text = "Address 2"
        Me.LabelAddress2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelAddress
        '
        Me.LabelAddress.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelAddress.BackColor = System.Drawing.Color.Transparent
        Me.LabelAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAddress.Location = New System.Drawing.Point(0, 27)
        Me.LabelAddress.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelAddress.Name = "LabelAddress"
        Me.LabelAddress.Size = New System.Drawing.Size(60, 27)
        Me.LabelAddress.TabIndex = 2
        Me.LabelAddress.Text = "Address 1"
        Me.LabelAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtZip
        '
        Me.txtZip.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtZip.Location = New System.Drawing.Point(139, 3)
        Me.txtZip.MaxLength = 10
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(117, 20)
        Me.txtZip.TabIndex = 2
        '
        'txtCity
        '
        Me.txtCity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCity.Location = New System.Drawing.Point(73, 84)
        Me.txtCity.MaxLength = 64
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(253, 20)
        Me.txtCity.TabIndex = 7
        '
        'txtAddress1
        '
        Me.txtAddress1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAddress1.Location = New System.Drawing.Point(73, 30)
        Me.txtAddress1.MaxLength = 64
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(253, 20)
        Me.txtAddress1.TabIndex = 3
        '
        'txtAddress2
        '
        Me.txtAddress2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddress2.Location = New System.Drawing.Point(73, 57)
        Me.txtAddress2.MaxLength = 64
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(253, 20)
        Me.txtAddress2.TabIndex = 5
        '
        'LabelZip
        '
        Me.LabelZip.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelZip.BackColor = System.Drawing.Color.Transparent
        Me.LabelZip.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelZip.Location = New System.Drawing.Point(81, 0)
        Me.LabelZip.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelZip.Name = "LabelZip"
        Me.LabelZip.Size = New System.Drawing.Size(55, 27)
        Me.LabelZip.TabIndex = 1
        Me.LabelZip.Text = "Zip Code"
        Me.LabelZip.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelState, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CountrySelector, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelCountry, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelAddress2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtCity, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtAddress2, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtAddress1, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelCity, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelAddress, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(329, 135)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmbProvince, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtZip, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelZip, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(70, 108)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(259, 27)
        Me.TableLayoutPanel2.TabIndex = 36
        '
        'cmbProvince
        '
        Me.cmbProvince.AllowText = False
        Me.cmbProvince.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbProvince.Location = New System.Drawing.Point(3, 3)
        Me.cmbProvince.Name = "cmbProvince"
        Me.cmbProvince.Size = New System.Drawing.Size(75, 20)
        Me.cmbProvince.TabIndex = 0
        Me.cmbProvince.TabStop = False
        '
        'CountrySelector
        '
        Me.CountrySelector.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CountrySelector.Location = New System.Drawing.Point(73, 3)
        Me.CountrySelector.Name = "CountrySelector"
        Me.CountrySelector.Size = New System.Drawing.Size(253, 20)
        Me.CountrySelector.TabIndex = 1
        '
        'LabelCountry
        '
        Me.LabelCountry.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelCountry.BackColor = System.Drawing.Color.Transparent
        Me.LabelCountry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline)
        Me.LabelCountry.ForeColor = System.Drawing.Color.Blue
        Me.LabelCountry.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCountry.Location = New System.Drawing.Point(0, 0)
        Me.LabelCountry.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelCountry.Name = "LabelCountry"
        Me.LabelCountry.Size = New System.Drawing.Size(60, 27)
        Me.LabelCountry.TabIndex = 0
        Me.LabelCountry.Text = "Country"
        Me.LabelCountry.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AddressBoxGeneric
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "AddressBoxGeneric"
        Me.Size = New System.Drawing.Size(329, 135)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelState As System.Windows.Forms.Label
    Friend WithEvents LabelCity As System.Windows.Forms.Label
    Friend WithEvents LabelAddress2 As System.Windows.Forms.Label
    Friend WithEvents LabelAddress As System.Windows.Forms.Label
    Friend WithEvents txtZip As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtCity As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtAddress1 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtAddress2 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents LabelZip As System.Windows.Forms.Label
    Friend WithEvents cmbProvince As CountryComboBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelCountry As System.Windows.Forms.Label
    Friend WithEvents CountrySelector As WellaBex.Application.CountrySelector
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel

End Class
