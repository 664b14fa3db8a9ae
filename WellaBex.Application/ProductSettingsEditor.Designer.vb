<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductSettingsEditor
    Inherits EditorControl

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
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.chkUseUnitQty = New Janus.Windows.EditControls.UICheckBox()
        Me.txtSelectorChoiceLabel = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtUnitQtyLabel = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblSelectorChoice = New System.Windows.Forms.Label()
        Me.lblColumnLabel = New System.Windows.Forms.Label()
        Me.pnlUnitQty = New System.Windows.Forms.Panel()
        Me.lblSelectorLabel = New System.Windows.Forms.Label()
        Me.txtSelectorLabel = New Janus.Windows.GridEX.EditControls.EditBox()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        Me.pnlUnitQty.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox1.Controls.Add(Me.pnlUnitQty)
        Me.UiGroupBox1.Controls.Add(Me.chkUseUnitQty)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(390, 342)
        Me.UiGroupBox1.TabIndex = 8
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
        '
        'chkUseUnitQty
        '
        Me.chkUseUnitQty.BackColor = System.Drawing.Color.Transparent
        Me.chkUseUnitQty.Checked = False
        Me.chkUseUnitQty.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.chkUseUnitQty.Location = New System.Drawing.Point(15, 3)
        Me.chkUseUnitQty.Name = "chkUseUnitQty"
        Me.chkUseUnitQty.Size = New System.Drawing.Size(185, 18)
        Me.chkUseUnitQty.TabIndex = 0
        Me.chkUseUnitQty.Text = "Use Unit Quantity mechanism"
        '
        'txtSelectorChoiceLabel
        '
        Me.txtSelectorChoiceLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSelectorChoiceLabel.Location = New System.Drawing.Point(117, 55)
        Me.txtSelectorChoiceLabel.Name = "txtSelectorChoiceLabel"
        Me.txtSelectorChoiceLabel.Size = New System.Drawing.Size(174, 20)
        Me.txtSelectorChoiceLabel.TabIndex = 5
        Me.txtSelectorChoiceLabel.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'txtUnitQtyLabel
        '
        Me.txtUnitQtyLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUnitQtyLabel.Location = New System.Drawing.Point(117, 6)
        Me.txtUnitQtyLabel.Name = "txtUnitQtyLabel"
        Me.txtUnitQtyLabel.Size = New System.Drawing.Size(174, 20)
        Me.txtUnitQtyLabel.TabIndex = 1
        Me.txtUnitQtyLabel.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'lblSelectorChoice
        '
        Me.lblSelectorChoice.AutoSize = True
        Me.lblSelectorChoice.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectorChoice.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSelectorChoice.Location = New System.Drawing.Point(12, 55)
        Me.lblSelectorChoice.Name = "lblSelectorChoice"
        Me.lblSelectorChoice.Size = New System.Drawing.Size(84, 13)
        Me.lblSelectorChoice.TabIndex = 4
        Me.lblSelectorChoice.Text = "Selector choice:"
        '
        'lblColumnLabel
        '
        Me.lblColumnLabel.AutoSize = True
        Me.lblColumnLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblColumnLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblColumnLabel.Location = New System.Drawing.Point(12, 10)
        Me.lblColumnLabel.Name = "lblColumnLabel"
        Me.lblColumnLabel.Size = New System.Drawing.Size(70, 13)
        Me.lblColumnLabel.TabIndex = 0
        Me.lblColumnLabel.Text = "Column label:"
        '
        'pnlUnitQty
        '
        Me.pnlUnitQty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlUnitQty.BackColor = System.Drawing.Color.Transparent
        Me.pnlUnitQty.Controls.Add(Me.txtUnitQtyLabel)
        Me.pnlUnitQty.Controls.Add(Me.lblColumnLabel)
        Me.pnlUnitQty.Controls.Add(Me.lblSelectorLabel)
        Me.pnlUnitQty.Controls.Add(Me.lblSelectorChoice)
        Me.pnlUnitQty.Controls.Add(Me.txtSelectorLabel)
        Me.pnlUnitQty.Controls.Add(Me.txtSelectorChoiceLabel)
        Me.pnlUnitQty.Enabled = False
        Me.pnlUnitQty.Location = New System.Drawing.Point(32, 27)
        Me.pnlUnitQty.Name = "pnlUnitQty"
        Me.pnlUnitQty.Size = New System.Drawing.Size(324, 78)
        Me.pnlUnitQty.TabIndex = 1
        '
        'lblSelectorLabel
        '
        Me.lblSelectorLabel.AutoSize = True
        Me.lblSelectorLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectorLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSelectorLabel.Location = New System.Drawing.Point(12, 32)
        Me.lblSelectorLabel.Name = "lblSelectorLabel"
        Me.lblSelectorLabel.Size = New System.Drawing.Size(74, 13)
        Me.lblSelectorLabel.TabIndex = 2
        Me.lblSelectorLabel.Text = "Selector label:"
        '
        'txtSelectorLabel
        '
        Me.txtSelectorLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSelectorLabel.Location = New System.Drawing.Point(117, 29)
        Me.txtSelectorLabel.Name = "txtSelectorLabel"
        Me.txtSelectorLabel.Size = New System.Drawing.Size(174, 20)
        Me.txtSelectorLabel.TabIndex = 3
        Me.txtSelectorLabel.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'ProductSettingsEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Name = "ProductSettingsEditor"
        Me.Size = New System.Drawing.Size(390, 342)
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.pnlUnitQty.ResumeLayout(False)
        Me.pnlUnitQty.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents pnlUnitQty As System.Windows.Forms.Panel
    Friend WithEvents txtUnitQtyLabel As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblColumnLabel As System.Windows.Forms.Label
    Friend WithEvents lblSelectorChoice As System.Windows.Forms.Label
    Friend WithEvents txtSelectorChoiceLabel As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents chkUseUnitQty As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblSelectorLabel As System.Windows.Forms.Label
    Friend WithEvents txtSelectorLabel As Janus.Windows.GridEX.EditControls.EditBox
End Class
