<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomFieldsEditorControl
    Inherits WellaBex.Application.EditorControl

    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim dgvCustomFields_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomFieldsEditorControl))
        Me.dgvCustomFields = New WellaBex.WinControls.SafeGridEX()
        Me.btnAdd = New Janus.Windows.EditControls.UIButton()
        Me.btnDelete = New Janus.Windows.EditControls.UIButton()
        Me.UiButton2 = New Janus.Windows.EditControls.UIButton()
        Me.UiButton1 = New Janus.Windows.EditControls.UIButton()
        Me.pnlBottom = New System.Windows.Forms.Panel()

        CType(Me.dgvCustomFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvCustomFields
        '
        Me.dgvCustomFields.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.dgvCustomFields.AlternatingColors = True
        Me.dgvCustomFields.ColumnAutoResize = True
        dgvCustomFields_DesignTimeLayout.LayoutString = resources.GetString("dgvCustomFields_DesignTimeLayout.LayoutString")
        Me.dgvCustomFields.DesignTimeLayout = dgvCustomFields_DesignTimeLayout
        Me.dgvCustomFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCustomFields.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.dgvCustomFields.GroupByBoxVisible = False
        Me.dgvCustomFields.Location = New System.Drawing.Point(0, 0)
        Me.dgvCustomFields.Name = "dgvCustomFields"
        Me.dgvCustomFields.Size = New System.Drawing.Size(439, 355)
        Me.dgvCustomFields.TabIndex = 0
        Me.dgvCustomFields.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(280, 7)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add"
        Me.btnAdd.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(361, 7)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010

        '
        'UiButton2
        '
        Me.UiButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UiButton2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.UiButton2.Image = CType(resources.GetObject("UiButton2.Image"), System.Drawing.Image)
        Me.UiButton2.Location = New System.Drawing.Point(29, 7)
        Me.UiButton2.Name = "UiButton2"
        Me.UiButton2.Size = New System.Drawing.Size(20, 17)
        Me.UiButton2.TabIndex = 7
        Me.UiButton2.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'UiButton1
        '
        Me.UiButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UiButton1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.UiButton1.Image = CType(resources.GetObject("UiButton1.Image"), System.Drawing.Image)
        Me.UiButton1.Location = New System.Drawing.Point(3, 7)
        Me.UiButton1.Name = "UiButton1"
        Me.UiButton1.Size = New System.Drawing.Size(20, 17)
        Me.UiButton1.TabIndex = 6
        Me.UiButton1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnDelete)
        Me.pnlBottom.Controls.Add(Me.btnAdd)
        Me.pnlBottom.Controls.Add(Me.UiButton2)
        Me.pnlBottom.Controls.Add(Me.UiButton1)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 355)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(439, 33)
        Me.pnlBottom.TabIndex = 8
        '
        'CustomFieldsEditorControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.dgvCustomFields)
        Me.Controls.Add(Me.pnlBottom)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Name = "CustomFieldsEditorControl"
        Me.Size = New System.Drawing.Size(439, 388)
        CType(Me.dgvCustomFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents dgvCustomFields As WellaBex.WinControls.SafeGridEX
    Private WithEvents btnAdd As Janus.Windows.EditControls.UIButton
    Private WithEvents UiButton2 As Janus.Windows.EditControls.UIButton
    Private WithEvents UiButton1 As Janus.Windows.EditControls.UIButton
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Private WithEvents btnDelete As Janus.Windows.EditControls.UIButton

End Class
