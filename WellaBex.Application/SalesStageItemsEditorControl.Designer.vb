Partial Class SalesStageItemsEditorControl
    Inherits WellaBex.Application.ItemsEditorControl

    Private Sub InitializeComponent()
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SalesStageItemsEditorControl))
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
        'SalesStageItemsEditorControl
        '
        Me.DisplayNameUDFID = 0
        Me.Name = "SalesStageItemsEditorControl"
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
