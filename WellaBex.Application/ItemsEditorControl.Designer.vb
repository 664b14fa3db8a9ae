Imports Janus.Windows.GridEX
Imports WellaBex.WinControls
Partial Class ItemsEditorControl
    Inherits EditorControl

    Protected WithEvents cmdEnableAll As Janus.Windows.EditControls.UIButton
    Protected WithEvents cmdDisableAll As Janus.Windows.EditControls.UIButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim dgvItems_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ItemsEditorControl))
        Me.dgvItems = New WellaBex.WinControls.SafeGridEX()
        Me.btnAdd = New Janus.Windows.EditControls.UIButton()
        Me.btnDelete = New Janus.Windows.EditControls.UIButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.pnlEditDisplayName = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTypeDisplayName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.pnlOk = New System.Windows.Forms.Panel()
        Me.btnDown = New Janus.Windows.EditControls.UIButton()
        Me.btnUp = New Janus.Windows.EditControls.UIButton()
        Me.btnManage = New Janus.Windows.EditControls.UIButton()
        Me.cmdDisableAll = New Janus.Windows.EditControls.UIButton()
        Me.cmdEnableAll = New Janus.Windows.EditControls.UIButton()
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlEditDisplayName.SuspendLayout()
        Me.pnlOk.SuspendLayout()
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
        Me.dgvItems.Location = New System.Drawing.Point(0, 41)
        Me.dgvItems.Name = "dgvItems"
        Me.dgvItems.Size = New System.Drawing.Size(524, 313)
        Me.dgvItems.TabIndex = 0
        Me.dgvItems.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(365, 15)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "Add"
        Me.btnAdd.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(446, 15)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 5
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(524, 41)
        Me.Panel1.TabIndex = 5
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.pnlEditDisplayName)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(524, 41)
        Me.Panel3.TabIndex = 6
        '
        'pnlEditDisplayName
        '
        Me.pnlEditDisplayName.Controls.Add(Me.Label1)
        Me.pnlEditDisplayName.Controls.Add(Me.txtTypeDisplayName)
        Me.pnlEditDisplayName.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEditDisplayName.Location = New System.Drawing.Point(0, 0)
        Me.pnlEditDisplayName.Name = "pnlEditDisplayName"
        Me.pnlEditDisplayName.Size = New System.Drawing.Size(524, 41)
        Me.pnlEditDisplayName.TabIndex = 0
        Me.pnlEditDisplayName.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Display Name"
        '
        'txtTypeDisplayName
        '
        Me.txtTypeDisplayName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTypeDisplayName.Location = New System.Drawing.Point(80, 10)
        Me.txtTypeDisplayName.Name = "txtTypeDisplayName"
        Me.txtTypeDisplayName.Size = New System.Drawing.Size(441, 21)
        Me.txtTypeDisplayName.TabIndex = 1
        '
        'pnlOk
        '
        Me.pnlOk.Controls.Add(Me.btnDown)
        Me.pnlOk.Controls.Add(Me.btnUp)
        Me.pnlOk.Controls.Add(Me.btnManage)
        Me.pnlOk.Controls.Add(Me.cmdDisableAll)
        Me.pnlOk.Controls.Add(Me.cmdEnableAll)
        Me.pnlOk.Controls.Add(Me.btnAdd)
        Me.pnlOk.Controls.Add(Me.btnDelete)
        Me.pnlOk.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlOk.Location = New System.Drawing.Point(0, 354)
        Me.pnlOk.Name = "pnlOk"
        Me.pnlOk.Size = New System.Drawing.Size(524, 41)
        Me.pnlOk.TabIndex = 1
        '
        'btnDown
        '
        Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDown.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(29, 15)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(20, 17)
        Me.btnDown.TabIndex = 1
        Me.btnDown.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnUp
        '
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUp.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(3, 15)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(20, 17)
        Me.btnUp.TabIndex = 0
        Me.btnUp.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnManage
        '
        Me.btnManage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnManage.Location = New System.Drawing.Point(56, 15)
        Me.btnManage.Name = "btnManage"
        Me.btnManage.Size = New System.Drawing.Size(75, 23)
        Me.btnManage.TabIndex = 2
        Me.btnManage.Text = "Manage..."
        Me.btnManage.Visible = False
        Me.btnManage.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmdDisableAll
        '
        Me.cmdDisableAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDisableAll.Location = New System.Drawing.Point(260, 15)
        Me.cmdDisableAll.Name = "cmdDisableAll"
        Me.cmdDisableAll.Size = New System.Drawing.Size(88, 23)
        Me.cmdDisableAll.TabIndex = 3
        Me.cmdDisableAll.Text = "Disable All"
        Me.cmdDisableAll.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'cmdEnableAll
        '
        Me.cmdEnableAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEnableAll.Location = New System.Drawing.Point(149, 15)
        Me.cmdEnableAll.Name = "cmdEnableAll"
        Me.cmdEnableAll.Size = New System.Drawing.Size(89, 23)
        Me.cmdEnableAll.TabIndex = 3
        Me.cmdEnableAll.Text = "Enable All"
        Me.cmdEnableAll.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'ItemsEditorControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.dgvItems)
        Me.Controls.Add(Me.pnlOk)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Name = "ItemsEditorControl"
        Me.Size = New System.Drawing.Size(524, 395)
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnlEditDisplayName.ResumeLayout(False)
        Me.pnlEditDisplayName.PerformLayout()
        Me.pnlOk.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents dgvItems As WellaBex.WinControls.SafeGridEX
    Protected WithEvents btnAdd As Janus.Windows.EditControls.UIButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlOk As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents pnlEditDisplayName As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTypeDisplayName As Janus.Windows.GridEX.EditControls.EditBox
    Protected WithEvents btnDelete As Janus.Windows.EditControls.UIButton
    Protected WithEvents btnManage As Janus.Windows.EditControls.UIButton
    Private WithEvents btnDown As Janus.Windows.EditControls.UIButton
    Private WithEvents btnUp As Janus.Windows.EditControls.UIButton
End Class
