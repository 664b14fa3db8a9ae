<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportFields
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnDown As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnUp As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnRemove As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnAdd As Janus.Windows.EditControls.UIButton
    Friend WithEvents lbVisible As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbAvail As System.Windows.Forms.ListBox
    Friend WithEvents grbBackground As Janus.Windows.EditControls.UIGroupBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grbBackground = New Janus.Windows.EditControls.UIGroupBox
        Me.chkShowAdvanced = New Janus.Windows.EditControls.UICheckBox
        Me.btnCancel = New Janus.Windows.EditControls.UIButton
        Me.btnOk = New Janus.Windows.EditControls.UIButton
        Me.btnDown = New Janus.Windows.EditControls.UIButton
        Me.btnUp = New Janus.Windows.EditControls.UIButton
        Me.btnRemove = New Janus.Windows.EditControls.UIButton
        Me.btnAdd = New Janus.Windows.EditControls.UIButton
        Me.lbVisible = New System.Windows.Forms.ListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbAvail = New System.Windows.Forms.ListBox
        CType(Me.grbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbBackground
        '
        Me.grbBackground.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.grbBackground.Controls.Add(Me.chkShowAdvanced)
        Me.grbBackground.Controls.Add(Me.btnCancel)
        Me.grbBackground.Controls.Add(Me.btnOk)
        Me.grbBackground.Controls.Add(Me.btnDown)
        Me.grbBackground.Controls.Add(Me.btnUp)
        Me.grbBackground.Controls.Add(Me.btnRemove)
        Me.grbBackground.Controls.Add(Me.btnAdd)
        Me.grbBackground.Controls.Add(Me.lbVisible)
        Me.grbBackground.Controls.Add(Me.Label2)
        Me.grbBackground.Controls.Add(Me.Label1)
        Me.grbBackground.Controls.Add(Me.lbAvail)
        Me.grbBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grbBackground.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.grbBackground.Location = New System.Drawing.Point(0, 0)
        Me.grbBackground.Name = "grbBackground"
        Me.grbBackground.Size = New System.Drawing.Size(482, 240)
        Me.grbBackground.TabIndex = 0
        Me.grbBackground.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'chkShowAdvanced
        '
        Me.chkShowAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowAdvanced.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAdvanced.Location = New System.Drawing.Point(12, 214)
        Me.chkShowAdvanced.Name = "chkShowAdvanced"
        Me.chkShowAdvanced.Size = New System.Drawing.Size(181, 18)
        Me.chkShowAdvanced.TabIndex = 7
        Me.chkShowAdvanced.Text = "Show advanced fields"
        Me.chkShowAdvanced.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(393, 208)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(305, 208)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 24)
        Me.btnOk.TabIndex = 8
        Me.btnOk.Text = "OK"
        Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnDown
        '
        Me.btnDown.Location = New System.Drawing.Point(201, 124)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(83, 24)
        Me.btnDown.TabIndex = 5
        Me.btnDown.Text = "Move Down"
        Me.btnDown.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnUp
        '
        Me.btnUp.Location = New System.Drawing.Point(201, 92)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(83, 24)
        Me.btnUp.TabIndex = 4
        Me.btnUp.Text = "Move Up"
        Me.btnUp.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(201, 60)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(83, 24)
        Me.btnRemove.TabIndex = 3
        Me.btnRemove.Text = "<- Remove"
        Me.btnRemove.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(201, 28)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(83, 24)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "Add ->"
        Me.btnAdd.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'lbVisible
        '
        Me.lbVisible.Location = New System.Drawing.Point(289, 28)
        Me.lbVisible.Name = "lbVisible"
        Me.lbVisible.Size = New System.Drawing.Size(184, 173)
        Me.lbVisible.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(289, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(155, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Show these fields in this order:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(9, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Available Fields:"
        '
        'lbAvail
        '
        Me.lbAvail.Location = New System.Drawing.Point(9, 28)
        Me.lbAvail.Name = "lbAvail"
        Me.lbAvail.Size = New System.Drawing.Size(184, 173)
        Me.lbAvail.TabIndex = 1
        '
        'frmExportFields
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(482, 240)
        Me.Controls.Add(Me.grbBackground)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportFields"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Fields"
        CType(Me.grbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbBackground.ResumeLayout(False)
        Me.grbBackground.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkShowAdvanced As Janus.Windows.EditControls.UICheckBox
End Class
