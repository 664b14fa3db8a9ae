<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomTabsEditorControl
    Inherits WellaBex.Application.EditorControl

    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim dgvCustomTabs_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomTabsEditorControl))
        Me.dgvCustomTabs = New WellaBex.WinControls.SafeGridEX()
        Me.btnAdd = New Janus.Windows.EditControls.UIButton()
        Me.btnDelete = New Janus.Windows.EditControls.UIButton()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        CType(Me.dgvCustomTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvCustomTabs
        '
        Me.dgvCustomTabs.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.dgvCustomTabs.AlternatingColors = True
        Me.dgvCustomTabs.ColumnAutoResize = True
        dgvCustomTabs_DesignTimeLayout.LayoutString = resources.GetString("dgvCustomTabs_DesignTimeLayout.LayoutString")
        Me.dgvCustomTabs.DesignTimeLayout = dgvCustomTabs_DesignTimeLayout
        Me.dgvCustomTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCustomTabs.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.dgvCustomTabs.GroupByBoxVisible = False
        Me.dgvCustomTabs.Location = New System.Drawing.Point(0, 0)
        Me.dgvCustomTabs.Name = "dgvCustomTabs"
        Me.dgvCustomTabs.Size = New System.Drawing.Size(444, 338)
        Me.dgvCustomTabs.TabIndex = 0
        Me.dgvCustomTabs.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(288, 9)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add"
        Me.btnAdd.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(369, 9)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'pnlFooter
        '
        Me.pnlFooter.Controls.Add(Me.btnDelete)
        Me.pnlFooter.Controls.Add(Me.btnAdd)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 338)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(444, 33)
        Me.pnlFooter.TabIndex = 3
        '
        'CustomTabsEditorControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.dgvCustomTabs)
        Me.Controls.Add(Me.pnlFooter)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Name = "CustomTabsEditorControl"
        Me.Size = New System.Drawing.Size(444, 371)
        CType(Me.dgvCustomTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents dgvCustomTabs As WellaBex.WinControls.SafeGridEX
    Private WithEvents btnAdd As Janus.Windows.EditControls.UIButton
    Private WithEvents pnlFooter As System.Windows.Forms.Panel
    Private WithEvents btnDelete As Janus.Windows.EditControls.UIButton

End Class
