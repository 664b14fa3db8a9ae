<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateCustomFieldForm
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblDropDownValues = New System.Windows.Forms.Label()
        Me.lblDataFormat = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.treeValues = New System.Windows.Forms.SplitContainer()
        Me.treeViewValues = New System.Windows.Forms.TreeView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtAddValues = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdAddValues = New Janus.Windows.EditControls.UIButton()
        Me.chkEnabled = New Janus.Windows.EditControls.UICheckBox()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.cmdShowMore = New Janus.Windows.EditControls.UIButton()
        Me.btnOk = New Janus.Windows.EditControls.UIButton()
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtDropDownValues = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.cbxDataFormat = New Janus.Windows.EditControls.UIComboBox()
        Me.cbxDataType = New Janus.Windows.EditControls.UIComboBox()
        Me.txtName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.NewNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        Me.treeValues.Panel1.SuspendLayout()
        Me.treeValues.Panel2.SuspendLayout()
        Me.treeValues.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(12, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Data Type"
        '
        'lblDropDownValues
        '
        Me.lblDropDownValues.AutoSize = True
        Me.lblDropDownValues.BackColor = System.Drawing.Color.Transparent
        Me.lblDropDownValues.Location = New System.Drawing.Point(12, 129)
        Me.lblDropDownValues.Name = "lblDropDownValues"
        Me.lblDropDownValues.Size = New System.Drawing.Size(94, 13)
        Me.lblDropDownValues.TabIndex = 6
        Me.lblDropDownValues.Text = "Drop Down Values"
        '
        'lblDataFormat
        '
        Me.lblDataFormat.AutoSize = True
        Me.lblDataFormat.BackColor = System.Drawing.Color.Transparent
        Me.lblDataFormat.Location = New System.Drawing.Point(12, 89)
        Me.lblDataFormat.Name = "lblDataFormat"
        Me.lblDataFormat.Size = New System.Drawing.Size(67, 13)
        Me.lblDataFormat.TabIndex = 4
        Me.lblDataFormat.Text = "Data Format"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox1.Controls.Add(Me.treeValues)
        Me.UiGroupBox1.Controls.Add(Me.chkEnabled)
        Me.UiGroupBox1.Controls.Add(Me.btnCancel)
        Me.UiGroupBox1.Controls.Add(Me.cmdShowMore)
        Me.UiGroupBox1.Controls.Add(Me.btnOk)
        Me.UiGroupBox1.Controls.Add(Me.txtDescription)
        Me.UiGroupBox1.Controls.Add(Me.txtDropDownValues)
        Me.UiGroupBox1.Controls.Add(Me.cbxDataFormat)
        Me.UiGroupBox1.Controls.Add(Me.cbxDataType)
        Me.UiGroupBox1.Controls.Add(Me.txtName)
        Me.UiGroupBox1.Controls.Add(Me.lblDescription)
        Me.UiGroupBox1.Controls.Add(Me.lblDropDownValues)
        Me.UiGroupBox1.Controls.Add(Me.Label1)
        Me.UiGroupBox1.Controls.Add(Me.lblDataFormat)
        Me.UiGroupBox1.Controls.Add(Me.Label2)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(371, 540)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'treeValues
        '
        Me.treeValues.BackColor = System.Drawing.Color.Transparent
        Me.treeValues.Location = New System.Drawing.Point(13, 145)
        Me.treeValues.Name = "treeValues"
        '
        'treeValues.Panel1
        '
        Me.treeValues.Panel1.Controls.Add(Me.treeViewValues)
        '
        'treeValues.Panel2
        '
        Me.treeValues.Panel2.Controls.Add(Me.txtAddValues)
        Me.treeValues.Panel2.Controls.Add(Me.Panel1)
        Me.treeValues.Size = New System.Drawing.Size(346, 203)
        Me.treeValues.SplitterDistance = 210
        Me.treeValues.TabIndex = 14
        Me.treeValues.Visible = False
        '
        'treeViewValues
        '
        Me.treeViewValues.AllowDrop = True
        Me.treeViewValues.ContextMenuStrip = Me.ContextMenuStrip1
        Me.treeViewValues.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeViewValues.HideSelection = False
        Me.treeViewValues.LabelEdit = True
        Me.treeViewValues.Location = New System.Drawing.Point(0, 0)
        Me.treeViewValues.Name = "treeViewValues"
        Me.treeViewValues.Size = New System.Drawing.Size(210, 203)
        Me.treeViewValues.TabIndex = 13
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewNodeToolStripMenuItem, Me.ToolStripSeparator1, Me.EditNodeToolStripMenuItem, Me.DeleteNodeToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(153, 98)
        '
        'EditNodeToolStripMenuItem
        '
        Me.EditNodeToolStripMenuItem.Name = "EditNodeToolStripMenuItem"
        Me.EditNodeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.EditNodeToolStripMenuItem.Text = "Edit Node"
        '
        'DeleteNodeToolStripMenuItem
        '
        Me.DeleteNodeToolStripMenuItem.Name = "DeleteNodeToolStripMenuItem"
        Me.DeleteNodeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.DeleteNodeToolStripMenuItem.Text = "Delete Node"
        '
        'txtAddValues
        '
        Me.txtAddValues.AcceptsReturn = True
        Me.txtAddValues.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAddValues.Location = New System.Drawing.Point(0, 0)
        Me.txtAddValues.Multiline = True
        Me.txtAddValues.Name = "txtAddValues"
        Me.txtAddValues.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAddValues.Size = New System.Drawing.Size(132, 144)
        Me.txtAddValues.TabIndex = 8
        Me.txtAddValues.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        Me.txtAddValues.WordWrap = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.cmdAddValues)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 144)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(132, 59)
        Me.Panel1.TabIndex = 0
        '
        'cmdAddValues
        '
        Me.cmdAddValues.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddValues.Location = New System.Drawing.Point(29, 18)
        Me.cmdAddValues.Name = "cmdAddValues"
        Me.cmdAddValues.Size = New System.Drawing.Size(75, 23)
        Me.cmdAddValues.TabIndex = 9
        Me.cmdAddValues.Text = "Add Values"
        Me.cmdAddValues.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkEnabled
        '
        Me.chkEnabled.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEnabled.BackColor = System.Drawing.Color.Transparent
        Me.chkEnabled.Checked = True
        Me.chkEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnabled.Location = New System.Drawing.Point(15, 509)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(148, 23)
        Me.chkEnabled.TabIndex = 10
        Me.chkEnabled.Text = "Enabled"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(284, 363)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmdShowMore
        '
        Me.cmdShowMore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdShowMore.Location = New System.Drawing.Point(12, 363)
        Me.cmdShowMore.Name = "cmdShowMore"
        Me.cmdShowMore.Size = New System.Drawing.Size(75, 23)
        Me.cmdShowMore.TabIndex = 8
        Me.cmdShowMore.Text = "More..."
        Me.cmdShowMore.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(203, 363)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 8
        Me.btnOk.Text = "OK"
        Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(12, 412)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(347, 91)
        Me.txtDescription.TabIndex = 7
        Me.txtDescription.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        Me.txtDescription.WordWrap = False
        '
        'txtDropDownValues
        '
        Me.txtDropDownValues.AcceptsReturn = True
        Me.txtDropDownValues.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDropDownValues.Location = New System.Drawing.Point(12, 145)
        Me.txtDropDownValues.Multiline = True
        Me.txtDropDownValues.Name = "txtDropDownValues"
        Me.txtDropDownValues.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDropDownValues.Size = New System.Drawing.Size(347, 203)
        Me.txtDropDownValues.TabIndex = 7
        Me.txtDropDownValues.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        Me.txtDropDownValues.WordWrap = False
        '
        'cbxDataFormat
        '
        Me.cbxDataFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxDataFormat.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cbxDataFormat.Location = New System.Drawing.Point(12, 105)
        Me.cbxDataFormat.Name = "cbxDataFormat"
        Me.cbxDataFormat.SelectInDataSource = True
        Me.cbxDataFormat.Size = New System.Drawing.Size(347, 21)
        Me.cbxDataFormat.TabIndex = 5
        Me.cbxDataFormat.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cbxDataType
        '
        Me.cbxDataType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxDataType.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cbxDataType.Location = New System.Drawing.Point(12, 65)
        Me.cbxDataType.Name = "cbxDataType"
        Me.cbxDataType.SelectInDataSource = True
        Me.cbxDataType.Size = New System.Drawing.Size(347, 21)
        Me.cbxDataType.TabIndex = 3
        Me.cbxDataType.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(12, 25)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(347, 21)
        Me.txtName.TabIndex = 1
        Me.txtName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'lblDescription
        '
        Me.lblDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Location = New System.Drawing.Point(12, 396)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(60, 13)
        Me.lblDescription.TabIndex = 6
        Me.lblDescription.Text = "Description"
        '
        'NewNodeToolStripMenuItem
        '
        Me.NewNodeToolStripMenuItem.Name = "NewNodeToolStripMenuItem"
        Me.NewNodeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.NewNodeToolStripMenuItem.Text = "New Node"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'CreateCustomFieldForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(371, 540)
        Me.ControlBox = False
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CreateCustomFieldForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Option Field"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        Me.treeValues.Panel1.ResumeLayout(False)
        Me.treeValues.Panel2.ResumeLayout(False)
        Me.treeValues.Panel2.PerformLayout()
        Me.treeValues.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblDataFormat As System.Windows.Forms.Label
    Friend WithEvents lblDropDownValues As System.Windows.Forms.Label
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cbxDataType As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents txtName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtDropDownValues As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cbxDataFormat As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents cmdShowMore As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtDescription As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents chkEnabled As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents treeValues As System.Windows.Forms.SplitContainer
    Friend WithEvents treeViewValues As System.Windows.Forms.TreeView
    Friend WithEvents txtAddValues As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdAddValues As Janus.Windows.EditControls.UIButton
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditNodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteNodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewNodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
End Class
