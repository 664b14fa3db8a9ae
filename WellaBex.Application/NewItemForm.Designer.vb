<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewItemForm
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewItemForm))
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox
        Me.cboUnitQtyMode = New Janus.Windows.EditControls.UIComboBox
        Me.chkNotTax = New Janus.Windows.EditControls.UICheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtUofM = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtUnitQty = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.lblUnitQtyMode = New System.Windows.Forms.Label
        Me.lblUnitQty = New System.Windows.Forms.Label
        Me.txtWeight = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtCommission = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtPrice = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtName = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCost = New Janus.Windows.GridEX.EditControls.NumericEditBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtNumber = New Janus.Windows.GridEX.EditControls.EditBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox
        Me.btnCancel = New Janus.Windows.EditControls.UIButton
        Me.btnOK = New Janus.Windows.EditControls.UIButton
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.ControlLight
        Me.UiGroupBox1.Controls.Add(Me.cboUnitQtyMode)
        Me.UiGroupBox1.Controls.Add(Me.chkNotTax)
        Me.UiGroupBox1.Controls.Add(Me.Label5)
        Me.UiGroupBox1.Controls.Add(Me.txtUofM)
        Me.UiGroupBox1.Controls.Add(Me.txtUnitQty)
        Me.UiGroupBox1.Controls.Add(Me.lblUnitQtyMode)
        Me.UiGroupBox1.Controls.Add(Me.lblUnitQty)
        Me.UiGroupBox1.Controls.Add(Me.txtWeight)
        Me.UiGroupBox1.Controls.Add(Me.Label4)
        Me.UiGroupBox1.Controls.Add(Me.txtCommission)
        Me.UiGroupBox1.Controls.Add(Me.Label7)
        Me.UiGroupBox1.Controls.Add(Me.txtPrice)
        Me.UiGroupBox1.Controls.Add(Me.Label3)
        Me.UiGroupBox1.Controls.Add(Me.txtName)
        Me.UiGroupBox1.Controls.Add(Me.Label1)
        Me.UiGroupBox1.Controls.Add(Me.txtCost)
        Me.UiGroupBox1.Controls.Add(Me.Label24)
        Me.UiGroupBox1.Controls.Add(Me.Label6)
        Me.UiGroupBox1.Controls.Add(Me.txtNumber)
        Me.UiGroupBox1.Controls.Add(Me.Label2)
        Me.UiGroupBox1.Controls.Add(Me.txtDescription)
        Me.UiGroupBox1.Controls.Add(Me.btnCancel)
        Me.UiGroupBox1.Controls.Add(Me.btnOK)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(465, 435)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'cboUnitQtyMode
        '
        Me.cboUnitQtyMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboUnitQtyMode.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cboUnitQtyMode.Location = New System.Drawing.Point(81, 351)
        Me.cboUnitQtyMode.Name = "cboUnitQtyMode"
        Me.cboUnitQtyMode.Size = New System.Drawing.Size(377, 20)
        Me.cboUnitQtyMode.TabIndex = 13
        Me.cboUnitQtyMode.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'chkNotTax
        '
        Me.chkNotTax.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNotTax.BackColor = System.Drawing.Color.Transparent
        Me.chkNotTax.Location = New System.Drawing.Point(381, 240)
        Me.chkNotTax.Name = "chkNotTax"
        Me.chkNotTax.Size = New System.Drawing.Size(77, 23)
        Me.chkNotTax.TabIndex = 6
        Me.chkNotTax.Text = "Not Taxable"
        Me.chkNotTax.VisualStyle = Janus.Windows.UI.VisualStyle.Standard
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(34, 273)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Unit of Measure"
        '
        'txtUofM
        '
        Me.txtUofM.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUofM.Location = New System.Drawing.Point(122, 269)
        Me.txtUofM.MaxLength = 32
        Me.txtUofM.Name = "txtUofM"
        Me.txtUofM.Size = New System.Drawing.Size(336, 20)
        Me.txtUofM.TabIndex = 5
        Me.txtUofM.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtUnitQty
        '
        Me.txtUnitQty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUnitQty.Location = New System.Drawing.Point(81, 377)
        Me.txtUnitQty.Name = "txtUnitQty"
        Me.txtUnitQty.Size = New System.Drawing.Size(377, 20)
        Me.txtUnitQty.TabIndex = 7
        Me.txtUnitQty.Text = "0.00"
        Me.txtUnitQty.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtUnitQty.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtUnitQty.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'lblUnitQtyMode
        '
        Me.lblUnitQtyMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblUnitQtyMode.AutoSize = True
        Me.lblUnitQtyMode.BackColor = System.Drawing.Color.Transparent
        Me.lblUnitQtyMode.Location = New System.Drawing.Point(4, 355)
        Me.lblUnitQtyMode.Name = "lblUnitQtyMode"
        Me.lblUnitQtyMode.Size = New System.Drawing.Size(75, 13)
        Me.lblUnitQtyMode.TabIndex = 10
        Me.lblUnitQtyMode.Text = "Unit Qty Mode"
        '
        'lblUnitQty
        '
        Me.lblUnitQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblUnitQty.AutoSize = True
        Me.lblUnitQty.BackColor = System.Drawing.Color.Transparent
        Me.lblUnitQty.Location = New System.Drawing.Point(-3, 381)
        Me.lblUnitQty.Name = "lblUnitQty"
        Me.lblUnitQty.Size = New System.Drawing.Size(82, 13)
        Me.lblUnitQty.TabIndex = 10
        Me.lblUnitQty.Text = "Default Unit Qty"
        '
        'txtWeight
        '
        Me.txtWeight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWeight.Location = New System.Drawing.Point(81, 299)
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.Size = New System.Drawing.Size(377, 20)
        Me.txtWeight.TabIndex = 7
        Me.txtWeight.Text = "0.00"
        Me.txtWeight.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtWeight.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtWeight.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(34, 303)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Weight"
        '
        'txtCommission
        '
        Me.txtCommission.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCommission.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Percent
        Me.txtCommission.Location = New System.Drawing.Point(81, 325)
        Me.txtCommission.Name = "txtCommission"
        Me.txtCommission.Size = New System.Drawing.Size(377, 20)
        Me.txtCommission.TabIndex = 8
        Me.txtCommission.Text = "0.00 %"
        Me.txtCommission.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtCommission.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCommission.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(12, 329)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Commission"
        '
        'txtPrice
        '
        Me.txtPrice.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrice.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtPrice.Location = New System.Drawing.Point(81, 219)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(377, 20)
        Me.txtPrice.TabIndex = 4
        Me.txtPrice.Text = "$0.00"
        Me.txtPrice.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtPrice.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtPrice.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(44, 223)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Price"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(81, 38)
        Me.txtName.MaxLength = 256
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(377, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(17, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Item Name"
        '
        'txtCost
        '
        Me.txtCost.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCost.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtCost.Location = New System.Drawing.Point(81, 193)
        Me.txtCost.Name = "txtCost"
        Me.txtCost.Size = New System.Drawing.Size(377, 20)
        Me.txtCost.TabIndex = 3
        Me.txtCost.Text = "$0.00"
        Me.txtCost.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtCost.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCost.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label24
        '
        Me.Label24.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(47, 197)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(28, 13)
        Me.Label24.TabIndex = 6
        Me.Label24.Text = "Cost"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(15, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Description"
        '
        'txtNumber
        '
        Me.txtNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNumber.Location = New System.Drawing.Point(81, 12)
        Me.txtNumber.MaxLength = 64
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(377, 20)
        Me.txtNumber.TabIndex = 0
        Me.txtNumber.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(38, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Item #"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(81, 64)
        Me.txtDescription.MaxLength = 512
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(377, 125)
        Me.txtDescription.TabIndex = 2
        Me.txtDescription.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(378, 403)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Standard
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(292, 403)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.Standard
        '
        'NewItemForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(465, 435)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "NewItemForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TestForm"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Protected WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtWeight As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPrice As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCost As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtNumber As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents chkNotTax As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtUofM As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtCommission As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtUnitQty As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents lblUnitQty As System.Windows.Forms.Label
    Friend WithEvents cboUnitQtyMode As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblUnitQtyMode As System.Windows.Forms.Label
End Class
