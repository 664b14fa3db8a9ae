<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateCustomTabForm
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreateCustomTabForm))
            Me.Label1 = New System.Windows.Forms.Label
            Me.Label2 = New System.Windows.Forms.Label
            Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
            Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox
            Me.btnUp = New Janus.Windows.EditControls.UIButton
            Me.btnDown = New Janus.Windows.EditControls.UIButton
            Me.btnEdit = New Janus.Windows.EditControls.UIButton
            Me.btnAdd = New Janus.Windows.EditControls.UIButton
            Me.btnCancel = New Janus.Windows.EditControls.UIButton
            Me.btnOk = New Janus.Windows.EditControls.UIButton
            Me.txtName = New Janus.Windows.GridEX.EditControls.EditBox
            Me.btnDelete = New Janus.Windows.EditControls.UIButton
            Me.lbColumns = New System.Windows.Forms.ListBox
            CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.UiGroupBox1.SuspendLayout()
            Me.SuspendLayout()
            '
            'Label1
            '
            Me.Label1.AutoSize = True
            Me.Label1.BackColor = System.Drawing.Color.Transparent
            Me.Label1.Location = New System.Drawing.Point(12, 9)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(55, 13)
            Me.Label1.TabIndex = 0
            Me.Label1.Text = "Tab Name"
            '
            'Label2
            '
            Me.Label2.AutoSize = True
            Me.Label2.BackColor = System.Drawing.Color.Transparent
            Me.Label2.Location = New System.Drawing.Point(12, 53)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(68, 13)
            Me.Label2.TabIndex = 2
            Me.Label2.Text = "Tab Columns"
            '
            'ErrorProvider1
            '
            Me.ErrorProvider1.ContainerControl = Me
            '
            'UiGroupBox1
            '
            Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
            Me.UiGroupBox1.Controls.Add(Me.lbColumns)
            Me.UiGroupBox1.Controls.Add(Me.btnDelete)
            Me.UiGroupBox1.Controls.Add(Me.btnUp)
            Me.UiGroupBox1.Controls.Add(Me.btnDown)
            Me.UiGroupBox1.Controls.Add(Me.btnEdit)
            Me.UiGroupBox1.Controls.Add(Me.btnAdd)
            Me.UiGroupBox1.Controls.Add(Me.btnCancel)
            Me.UiGroupBox1.Controls.Add(Me.btnOk)
            Me.UiGroupBox1.Controls.Add(Me.txtName)
            Me.UiGroupBox1.Controls.Add(Me.Label1)
            Me.UiGroupBox1.Controls.Add(Me.Label2)
            Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
            Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
            Me.UiGroupBox1.Name = "UiGroupBox1"
            Me.UiGroupBox1.Size = New System.Drawing.Size(321, 262)
            Me.UiGroupBox1.TabIndex = 0
            Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
            '
            'btnUp
            '
            Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnUp.Icon = CType(resources.GetObject("btnUp.Icon"), System.Drawing.Icon)
            Me.btnUp.Location = New System.Drawing.Point(274, 127)
            Me.btnUp.Name = "btnUp"
            Me.btnUp.Size = New System.Drawing.Size(35, 23)
            Me.btnUp.TabIndex = 6
            Me.btnUp.ToolTipText = "Move Up"
            Me.btnUp.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
            '
            'btnDown
            '
            Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnDown.Icon = CType(resources.GetObject("btnDown.Icon"), System.Drawing.Icon)
            Me.btnDown.Location = New System.Drawing.Point(274, 156)
            Me.btnDown.Name = "btnDown"
            Me.btnDown.Size = New System.Drawing.Size(35, 23)
            Me.btnDown.TabIndex = 7
            Me.btnDown.ToolTipText = "Move Down"
            Me.btnDown.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
            '
            'btnEdit
            '
            Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnEdit.Icon = CType(resources.GetObject("btnEdit.Icon"), System.Drawing.Icon)
            Me.btnEdit.Location = New System.Drawing.Point(274, 98)
            Me.btnEdit.Name = "btnEdit"
            Me.btnEdit.Size = New System.Drawing.Size(35, 23)
            Me.btnEdit.TabIndex = 5
            Me.btnEdit.ToolTipText = "Edit Column"
            Me.btnEdit.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
            '
            'btnAdd
            '
            Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnAdd.Icon = CType(resources.GetObject("btnAdd.Icon"), System.Drawing.Icon)
            Me.btnAdd.Location = New System.Drawing.Point(274, 69)
            Me.btnAdd.Name = "btnAdd"
            Me.btnAdd.Size = New System.Drawing.Size(35, 23)
            Me.btnAdd.TabIndex = 4
            Me.btnAdd.ToolTipText = "Add Column"
            Me.btnAdd.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
            '
            'btnCancel
            '
            Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancel.Location = New System.Drawing.Point(234, 227)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(75, 23)
            Me.btnCancel.TabIndex = 10
            Me.btnCancel.Text = "Cancel"
            Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
            '
            'btnOk
            '
            Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.btnOk.Location = New System.Drawing.Point(153, 227)
            Me.btnOk.Name = "btnOk"
            Me.btnOk.Size = New System.Drawing.Size(75, 23)
            Me.btnOk.TabIndex = 9
            Me.btnOk.Text = "OK"
            Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
            '
            'txtName
            '
            Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtName.Location = New System.Drawing.Point(12, 25)
            Me.txtName.MaxLength = 64
            Me.txtName.Name = "txtName"
            Me.txtName.Size = New System.Drawing.Size(297, 21)
            Me.txtName.TabIndex = 1
            Me.txtName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
            '
            'btnDelete
            '
            Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnDelete.Icon = CType(resources.GetObject("btnDelete.Icon"), System.Drawing.Icon)
            Me.btnDelete.Location = New System.Drawing.Point(274, 185)
            Me.btnDelete.Name = "btnDelete"
            Me.btnDelete.Size = New System.Drawing.Size(35, 23)
            Me.btnDelete.TabIndex = 8
            Me.btnDelete.ToolTipText = "Delete"
            Me.btnDelete.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
            '
            'lbColumns
            '
            Me.lbColumns.DisplayMember = "Name"
            Me.lbColumns.FormattingEnabled = True
            Me.lbColumns.Location = New System.Drawing.Point(12, 69)
            Me.lbColumns.Name = "lbColumns"
            Me.lbColumns.Size = New System.Drawing.Size(256, 147)
            Me.lbColumns.TabIndex = 11
            Me.lbColumns.ValueMember = "Id"
            '
            'CreateCustomTabForm
            '
            Me.AcceptButton = Me.btnOk
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New System.Drawing.Size(321, 262)
            Me.ControlBox = False
            Me.Controls.Add(Me.UiGroupBox1)
            Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
            Me.ForeColor = System.Drawing.Color.Black
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "CreateCustomTabForm"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Create Option Field"
            CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.UiGroupBox1.ResumeLayout(False)
            Me.UiGroupBox1.PerformLayout()
            Me.ResumeLayout(False)

        End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents txtName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnEdit As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnUp As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnDown As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnAdd As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnDelete As Janus.Windows.EditControls.UIButton
    Friend WithEvents lbColumns As System.Windows.Forms.ListBox
End Class
