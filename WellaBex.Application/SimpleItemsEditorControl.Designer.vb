<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SimpleItemsEditorControl
    Inherits EditorControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim dgvItems_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SimpleItemsEditorControl))
        Me.dgvItems = New WellaBex.WinControls.SafeGridEX
        Me.btnAdd = New Janus.Windows.EditControls.UIButton
        Me.btnDelete = New Janus.Windows.EditControls.UIButton
        Me.pnlFooter = New System.Windows.Forms.Panel
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvItems
        '
        Me.dgvItems.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.dgvItems.AlternatingColors = True
        Me.dgvItems.ColumnAutoResize = True
        dgvItems_DesignTimeLayout.LayoutString = resources.GetString("dgvItems_DesignTimeLayout.LayoutString")
        Me.dgvItems.DesignTimeLayout = dgvItems_DesignTimeLayout
        Me.dgvItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvItems.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.dgvItems.GroupByBoxVisible = False
        Me.dgvItems.Location = New System.Drawing.Point(0, 0)
        Me.dgvItems.Name = "dgvItems"
        Me.dgvItems.Size = New System.Drawing.Size(448, 363)
        Me.dgvItems.TabIndex = 2
        Me.dgvItems.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(292, 3)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "Add"
        Me.btnAdd.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(373, 3)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'pnlFooter
        '
        Me.pnlFooter.Controls.Add(Me.btnDelete)
        Me.pnlFooter.Controls.Add(Me.btnAdd)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 363)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(448, 32)
        Me.pnlFooter.TabIndex = 5
        '
        'SimpleItemsEditorControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.dgvItems)
        Me.Controls.Add(Me.pnlFooter)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Name = "SimpleItemsEditorControl"
        Me.Size = New System.Drawing.Size(448, 395)
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvItems As WellaBex.WinControls.SafeGridEX
    Private WithEvents btnAdd As Janus.Windows.EditControls.UIButton
    Friend WithEvents pnlFooter As System.Windows.Forms.Panel
    Private WithEvents btnDelete As Janus.Windows.EditControls.UIButton

End Class
