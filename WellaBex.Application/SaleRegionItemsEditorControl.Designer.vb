Imports Janus.Windows.EditControls

Partial Class SaleRegionItemsEditorControl
    Inherits WellaBex.Application.ItemsEditorControl

    Friend WithEvents btnDown As UIButton
    Friend WithEvents btnUp As UIButton

    Private Sub InitializeComponent()
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SaleRegionItemsEditorControl))
        Me.btnUp = New Janus.Windows.EditControls.UIButton()
        Me.btnDown = New Janus.Windows.EditControls.UIButton()
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvItems
        '
        GridEXLayout1.LayoutString = resources.GetString("dgvItems_DesignTimeLayout.LayoutString")
        Me.dgvItems.DesignTimeLayout = GridEXLayout1
        Me.dgvItems.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.dgvItems.SelectedInactiveFormatStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(232, Byte), Integer))
        '
        'btnUp
        '
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUp.Icon = CType(resources.GetObject("btnUp.Icon"), System.Drawing.Icon)
        Me.btnUp.Location = New System.Drawing.Point(44, 370)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(35, 23)
        Me.btnUp.TabIndex = 2
        Me.btnUp.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnDown
        '
        Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDown.Icon = CType(resources.GetObject("btnDown.Icon"), System.Drawing.Icon)
        Me.btnDown.Location = New System.Drawing.Point(3, 370)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(35, 23)
        Me.btnDown.TabIndex = 1
        Me.btnDown.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'SaleRegionItemsEditorControl
        '
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.DisplayNameUDFID = 0
        Me.Name = "SaleRegionItemsEditorControl"
        Me.Controls.SetChildIndex(Me.btnUp, 0)
        Me.Controls.SetChildIndex(Me.btnDown, 0)
        Me.Controls.SetChildIndex(Me.dgvItems, 0)
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
