Partial Class DocumentItemsDataTabPageControl
    Inherits DataTabPageControl

    Private Sub InitializeComponent()
        Dim GridEX_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocumentItemsDataTabPageControl))
        Me.UiButton1 = New Janus.Windows.EditControls.UIButton
        Me.UiButton2 = New Janus.Windows.EditControls.UIButton
        Me.btnAddCustom = New Janus.Windows.EditControls.UIButton
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBackground.SuspendLayout()
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbBackground
        '
        Me.gbBackground.Controls.Add(Me.btnAddCustom)
        Me.gbBackground.Controls.Add(Me.UiButton2)
        Me.gbBackground.Controls.Add(Me.UiButton1)
        Me.gbBackground.Size = New System.Drawing.Size(900, 22)
        Me.gbBackground.Controls.SetChildIndex(Me.btnExport, 0)
        Me.gbBackground.Controls.SetChildIndex(Me.UiButton1, 0)
        Me.gbBackground.Controls.SetChildIndex(Me.UiButton2, 0)
        Me.gbBackground.Controls.SetChildIndex(Me.btnAddNew, 0)
        Me.gbBackground.Controls.SetChildIndex(Me.btnDelete, 0)
        Me.gbBackground.Controls.SetChildIndex(Me.btnAddCustom, 0)
        '
        'GridEX
        '
        Me.GridEX.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
        GridEX_DesignTimeLayout.LayoutString = resources.GetString("GridEX_DesignTimeLayout.LayoutString")
        Me.GridEX.DesignTimeLayout = GridEX_DesignTimeLayout
        Me.GridEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GridEX.Size = New System.Drawing.Size(900, 128)
        '
        'btnAddNew
        '
        Me.btnAddNew.Text = "Add"
        '
        'UiButton1
        '
        Me.UiButton1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.UiButton1.Image = CType(resources.GetObject("UiButton1.Image"), System.Drawing.Image)
        Me.UiButton1.Location = New System.Drawing.Point(286, 2)
        Me.UiButton1.Name = "UiButton1"
        Me.UiButton1.Size = New System.Drawing.Size(20, 17)
        Me.UiButton1.TabIndex = 4
        Me.UiButton1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'UiButton2
        '
        Me.UiButton2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.UiButton2.Image = CType(resources.GetObject("UiButton2.Image"), System.Drawing.Image)
        Me.UiButton2.Location = New System.Drawing.Point(312, 2)
        Me.UiButton2.Name = "UiButton2"
        Me.UiButton2.Size = New System.Drawing.Size(20, 17)
        Me.UiButton2.TabIndex = 5
        Me.UiButton2.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnAddCustom
        '
        Me.btnAddCustom.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnAddCustom.Location = New System.Drawing.Point(170, 1)
        Me.btnAddCustom.Name = "btnAddCustom"
        Me.btnAddCustom.Size = New System.Drawing.Size(80, 17)
        Me.btnAddCustom.TabIndex = 6
        Me.btnAddCustom.Text = "Add Custom"
        Me.btnAddCustom.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'DocumentItemsDataTabPageControl
        '
        Me.Name = "DocumentItemsDataTabPageControl"
        Me.Size = New System.Drawing.Size(900, 150)
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBackground.ResumeLayout(False)
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents UiButton1 As Janus.Windows.EditControls.UIButton
    Protected WithEvents btnAddCustom As Janus.Windows.EditControls.UIButton
    Protected WithEvents UiButton2 As Janus.Windows.EditControls.UIButton

End Class
